' Imports statement-of-changes category mappings from an Excel workbook and exports a matching
' template workbook. On import, gf_ImportSOCIECategory uses Excel interop to confirm the
' worksheet, find the last row and remove an old error sheet. It then reads the rows through
' pclsAutomationCOA, renames the header columns and runs two validation passes. Failures become
' rows in an error table that is written back to the workbook as a separate worksheet. Rows that
' pass are staged in two DataTables and saved inside one transaction, main categories before sub
' categories, because the new main keys are copied into the staged sub rows. On export, three
' shared tables in lDSExport are filled from the database and rendered to .xls through a report,
' and the sheets are then renamed with Excel interop.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports DrateTix
Imports Microsoft.Reporting.WinForms
Imports FMergeBusiness

''' <summary>
''' The clsData overrides in this class have empty bodies. All of the real work is done by the
''' overloaded gf_Validate, gf_ImportSOCIECategory, gf_ExportTemplate and
''' gf_ValidateBatchProcessUserSecurities.
''' </summary>
Public Class clsAutomationSOCIESub
    Inherits clsData

    ''' <summary>
    ''' Used only by gf_ExportTemplate, whose gf_ExecuteExcel renders the export DataSet through a
    ''' report into the .xls file.
    ''' </summary>
    Dim pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    ''' <summary>
    ''' Supplies the Excel helpers shared with the COA import. These are last-row lookup,
    ''' error-sheet deletion, reading a sheet into a DataSet, logging one error cell into the error
    ''' table, and writing that table back as a worksheet.
    ''' </summary>
    Dim pclsAutomationCOA As New clsAutomationCOA
    ''' <summary>
    ''' Used only to give the import's error table its column layout, through gf_BuildDatatable with
    ''' the error table type.
    ''' </summary>
    Dim pclsAutomationCFTranDesc As New clsAutomationCFTranDesc

    ''' <summary>
    ''' Table-type key passed to gf_BuildDatatable so that dtErrorList gets the error layout
    ''' expected by ps_ImportCOAExcelValidation and gf_ExportErrorWorkSheet.
    ''' </summary>
    Dim strDataTableTypeError As String = "Error"
    ''' <summary>
    ''' Name of the worksheet that receives the error rows. Any existing sheet with this name is
    ''' deleted at the start of each import, so only the latest run's errors remain.
    ''' </summary>
    Dim strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' Worksheet name the import looks for, compared without regard to case. It is also the name
    ''' given to Sheet1 of the exported template, so an exported template can be filled in and
    ''' imported again. With "$" appended, it becomes the table name for the data read.
    ''' </summary>
    Dim strAddSOCIECatName As String = "Add_SOCIECategory"

    ''' <summary>
    ''' The export DataSet lives at class level so that gf_ClearDatatable,
    ''' gf_InitializeExportDataTable and gf_ExportTemplate all work on the same three tables. The
    ''' tables are added once when the instance is created; each export only resets their columns
    ''' and rows.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    ''' <summary>
    ''' Becomes the main template sheet, holding one row per existing sub category and COA link. Its
    ''' column names match the internal names that gf_ValidateExcelColumnName assigns on import.
    ''' </summary>
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    ''' <summary>
    ''' Becomes the category type listing sheet, taken from the same system parameters the import
    ''' checks against.
    ''' </summary>
    Private dtExportCatType As DataTable = lDSExport.Tables.Add("dtExportCatType")
    ''' <summary>
    ''' Becomes the COA listing sheet, using the same level-one code range of 50 to 59 that
    ''' gf_ValidatedCOA accepts on import.
    ''' </summary>
    Private dtExportCOA As DataTable = lDSExport.Tables.Add("dtExportCOA")


#Region "Function"

    ''' <summary>
    ''' These overrides have no body, so each Boolean one returns False. gf_RetrieveRecord returns
    ''' Nothing.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    ''' <summary >
    ''' Abstract function to initialize the form
    ''' </ summary >
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    ''' <summary>
    ''' Abstract function to retrieve record into respective structure
    ''' </summary>
    ''' <returns>Return group of recordset</returns>
    ''' <remarks></remarks>
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    ''' <summary >
    ''' Abstract function to save the record into database
    ''' </ summary >
    ''' <returns >Return False if the process is fail; True if the process is success</returns>
    ''' <remarks></ remarks >
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    ''' <summary>
    ''' Abstract function to validate before save
    ''' </summary>
    ''' <returns>Boolean - if false then the validation is fail, else the validation is success</returns>
    ''' <remarks></remarks>
    Public Overrides Function gf_Validate() As Boolean

    End Function

#Region "Add_SOCIECategory"
    ''' <summary>
    ''' Function to validate before save
    ''' </summary>
    ''' <returns>Boolean - if false then the validation is fail, else the validation is success</returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef blnImport As Boolean, ByRef chkDefaultName As CheckBox, ByRef txtFileName As DrateTix.FMerge_TextBox) As Boolean

        Try
            ' The result starts as True. Each check that fails flags its control on the
            ' ErrorProvider, sets False and exits, so at most one field is flagged per call.
            gf_Validate = True
            '***************************************
            'Validation for Add_SOCIECategory Tab
            '***************************************            
            ErrorProvider.Clear()

            '*Validation for LocationBlank- txtDefaultLoc
            If txtDefaultLoc.Text.Trim = "" Then
                ' The message comes from the error resources by key. The location check runs for
                ' both import and export.
                ErrorProvider.SetError(txtDefaultLoc, gclsError.resourcesError.GetString("LocationBlank"))
                gf_Validate = False
                Exit Function
            End If

            '*Validation for InvalidFileName - txtFileName
            If blnImport = False Then
                ' A file name is needed only when exporting without the default-name option
                ' ticked. On import, blnImport skips this check entirely. For example, export with
                ' the box unticked and a blank name fails here; export with the box ticked passes.
                If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, gclsError.resourcesError.GetString("InvalidFileName"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            ' Any exception counts as a failed validation and is passed to the shared error
            ' handler.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

    ''' <summary >
    ''' Function to insert values into database for "Import" functionality
    ''' </ summary >
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Function gf_ImportSOCIECategory(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                            ByRef ErrorProvider As ErrorProvider, _
                                            ByRef ProgressBar As ProgressBar, ByRef sFormName As String) As Boolean

        ' The Excel application is created at declaration, so every exit path below, including the
        ' Catch block, can hand it to gf_KillExcelProcess.
        Dim exclApp As New Excel.Application
        Dim exclWorkBook As Excel.Workbook
        Dim exclWorkSheet As Excel.Worksheet
        Dim blnValid As Boolean
        Dim blnValidWsNme As Boolean
        Dim dsExcel As DataSet
        Dim dtErrorList As DataTable

        Dim dtblSOCIEMainCategory As DataTable
        Dim dtblSOCIESubCategory As DataTable

        Dim lLastRow As Integer
        Dim strValidate As String
        Dim sPathName As Object

        Try
            ' The result starts as True. Each failure branch below sets it to False and returns
            ' early, and most of them also reset the progress bar to 0.
            gf_ImportSOCIECategory = True
            blnValid = True
            'Open excel file
            '===================================================================================
            dsExcel = New DataSet
            blnValidWsNme = False
            dtErrorList = New DataTable
            dtblSOCIESubCategory = New DataTable
            dtblSOCIEMainCategory = New DataTable

            ' sPathName is declared as Object, so the IndexOf call and the string concatenation
            ' below are resolved at run time.
            sPathName = txtDefaultLoc.Text.Trim

            strValidate = ""

            ' Progress runs on a fixed 0 to 100 scale. The increments below add 10, 5, 30, 30, 5
            ' and 5, which makes 85, and the bar is set straight to 100 after the commit.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            dtErrorList.Rows.Clear()
            dtErrorList.Columns.Clear()

            ' The error table only receives its columns here. Rows are added later, one per bad
            ' cell, by ps_ImportCOAExcelValidation, and written out by gf_ExportErrorWorkSheet.
            Call pclsAutomationCFTranDesc.gf_BuildDatatable(dtErrorList, strDataTableTypeError)

            ' Creates the two staging tables that the second validation pass fills and the two
            ' save functions read.
            Call gf_BuildImportDataTable(dtblSOCIESubCategory, dtblSOCIEMainCategory)

            'Check existing filename
            '===================================================================================
            Dim iPosS As Integer = 0

            ' The match ignores case and is anywhere in the path. So "book.xlsx" counts as
            ' already having an extension, and ".xls" is appended only when the text is absent.
            iPosS = sPathName.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If iPosS = -1 Then
                ' For example, a location of C:\data\cats becomes C:\data\cats.xls before the open
                ' check and the open.
                sPathName = sPathName & ".xls"
            End If

            ' When this check fails, strValidate holds the message shown, and the import stops
            ' before Excel opens the file.
            If Not clsExtended.gf_ValidateExcelFileIsOpen(sPathName, strValidate) Then
                gclsError.gf_ErrorHandler(strValidate, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                clsExtended.gf_KillExcelProcess(exclApp, exclWorkBook)
                gf_ImportSOCIECategory = False
                Exit Function
            End If

            'Create an instances for CodeWorkBook, CodeWorkSheet
            '===================================================================================
            exclApp.IgnoreRemoteRequests = True
            ' Excel opens the workbook only to confirm the worksheet, find the last row and remove
            ' the old error sheet. The data itself is read later through gf_ExcelConnection, after
            ' this Excel instance has been released.
            exclWorkBook = exclApp.Workbooks.Open(sPathName)

            'Set worksheet
            '===================================================================================
            For Each exclWorkSheet In exclWorkBook.Worksheets
                If exclWorkSheet.Name.ToLower = strAddSOCIECatName.ToLower Then
                    blnValidWsNme = True
                    Exit For
                End If
            Next


            ' If no sheet has the expected name, the workbook is treated as the wrong file. Excel
            ' is released before returning.
            If Not blnValidWsNme Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(exclApp, exclWorkBook)
                gf_ImportSOCIECategory = False
                Exit Function
            End If

            'Find last row 
            '===================================================================================
            lLastRow = pclsAutomationCOA.gf_FindLastRow(exclApp, exclWorkBook, exclWorkSheet, strAddSOCIECatName)


            'check whether no data found
            '===================================================================================
            If lLastRow = 0 Then
                ' A last row of 0 means the sheet holds no data, so nothing is read or saved.
                gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_ImportSOCIECategory = False
                clsExtended.gf_KillExcelProcess(exclApp, exclWorkBook)
                Exit Function
            End If

            'Delete ErrorList worksheet
            '===================================================================================
            pclsAutomationCOA.gf_DeleteErrorWs(exclApp, exclWorkBook, exclWorkSheet, sPathName, strErrorWsNme)

            ' Excel is released here, after the error sheet is deleted. From this point the file
            ' is only read through the connection below and, on failure, rewritten by
            ' gf_ExportErrorWorkSheet.
            clsExtended.gf_KillExcelProcess(exclApp, exclWorkBook)


            ProgressBar.Increment(10)
            ' DoEvents lets the progress bar repaint during this synchronous work. Next, the sheet
            ' is read using its name plus "$" as the table name, bounded by lLastRow and column G,
            ' which covers the seven template columns A to G.
            Application.DoEvents()

            '*****************************************************************
            '* Import the content for Add_SOCIECategory Tab
            '******************************************************************

            '* run through Excel file to validate the template
            '=================================================================================================================
            If pclsAutomationCOA.gf_ExcelConnection(sPathName, strAddSOCIECatName & "$", dsExcel, lLastRow, "G") Then

                '*validate the column name
                If Not gf_ValidateExcelColumnName(dsExcel) Then
                    ' A header mismatch gives the same message as a missing worksheet. Excel was
                    ' already released above, so there is nothing to kill on this path.
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    gf_ImportSOCIECategory = False
                    Exit Function
                End If

                ProgressBar.Increment(5)
                Application.DoEvents()

                ' First pass, covering format and presence checks for each cell. When it fails,
                ' the bad cells are written to the error worksheet in the source workbook and the
                ' user is pointed to that sheet; nothing touches the database.
                If Not pf_ImportSOCIECatExcelValidation(dsExcel, dtErrorList) Then
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(sPathName, dtErrorList, strAddSOCIECatName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbNewLine & vbNewLine & "(Note: Please refer to " & """" & strErrorWsNme & """" & " worksheet for list of cells with errors." & ")", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_ImportSOCIECategory = False
                    Exit Function
                End If

                ' This step is 30 of the 100. Together with the earlier 10 and 5, progress now
                ' stands at 45.
                ProgressBar.Increment(30)
                Application.DoEvents()

                '* purpose is to Call function validation for each column return a dataview
                '===========================================================================================================
                '* Remarks:
                '* 1. if satisfy all return a dataview that contain the value on dtRule structure and pass dsExcel to dataview
                '* 2. if not satisfy, will capture the error and stored in temptable. After that, will transfer the error to
                '*     error excel file and tell user refer to the error file.
                '*===========================================================================================================

                'clear all datatable for sub validation purpose
                '===============================================
                dtErrorList.Rows.Clear()

                ' Second pass, covering database and in-file duplicate checks. Rows that pass are
                ' staged into the two staging tables. If any row fails, nothing is saved, even for
                ' rows that passed.
                If Not gf_ValidatedImportSOCIECatExcel(dsExcel, dtErrorList, dtblSOCIESubCategory, dtblSOCIEMainCategory, strAddSOCIECatName) Then
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(sPathName, dtErrorList, strAddSOCIECatName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbNewLine & vbNewLine & "(Note: Please refer to " & """" & strErrorWsNme & """" & " worksheet for list of cells with errors." & ")", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_ImportSOCIECategory = False
                    Exit Function
                End If

                ProgressBar.Increment(30)
                Application.DoEvents()

                'INSERT LOCATION
                ProgressBar.Increment(5)
                Application.DoEvents()

                ' The transaction starts only after both passes succeed. The audit row and every
                ' insert below share it, and each failure branch rolls it back before returning.
                clsConnection.gf_BeginTrans()

                'audit trail
                '===============================================
                If Not clsExtended.gf_AuditTrialInsert(sFormName, sPathName, "", "", "", "", "", "", "", "", "", "", "", "", "Import", True, "") Then
                    gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    clsConnection.gf_RollbackTrans()
                    gf_ImportSOCIECategory = False
                    Exit Function
                End If

                ' Main categories must be saved first. Saving them writes each new main key into
                ' the staged sub rows that refer to that main category, and
                ' gf_SaveSOCIESubCategory then sends those keys with the sub category headers.
                If Not gf_SaveSOCIEMainCategory(dtblSOCIEMainCategory, dtblSOCIESubCategory) Then
                    ProgressBar.Value = 0
                    clsConnection.gf_RollbackTrans()
                    gf_ImportSOCIECategory = False
                    Exit Function
                End If

                ProgressBar.Increment(5)
                Application.DoEvents()

                ' Inserts one sub category header per distinct code and one detail per COA, using
                ' the main keys filled in by the previous step.
                If Not gf_SaveSOCIESubCategory(dtblSOCIESubCategory) Then
                    ProgressBar.Value = 0
                    clsConnection.gf_RollbackTrans()
                    gf_ImportSOCIECategory = False
                    Exit Function
                End If

                ' The commit happens only after the audit row, all main inserts and all sub
                ' inserts have succeeded.
                clsConnection.gf_CommitTrans()

                ProgressBar.Value = 100
                Application.DoEvents()

            Else
                ' When the data could not be read, this function shows no message of its own; any
                ' message depends on gf_ExcelConnection.
                gf_ImportSOCIECategory = False
            End If

        Catch ex As Exception
            ' Unexpected errors are shown by message and Excel is released again. Exceptions
            ' raised after the transaction began do not reach a rollback in this handler.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            clsExtended.gf_KillExcelProcess(exclApp, exclWorkBook)
            gf_ImportSOCIECategory = False
        End Try
    End Function

    ''' <summary>
    ''' Sub rows hold the sheet's code and description, the main category's database key, the
    ''' sheet's main code, and the COA database key. Main rows hold code, description and the
    ''' category type parameter id.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblSOCIESubCategory As DataTable, ByRef dtblSOCIEMainCategory As DataTable)
        With dtblSOCIESubCategory
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            ' This stays empty while the main category is new. gf_SaveSOCIEMainCategory fills it
            ' after inserting that main category, by matching on SOCIEMainCode.
            .Columns.Add("Fin_SOCIE_MainCategoryCode", GetType(String))
            ' This is the main code as typed in the sheet. It is kept only so that rows for a new
            ' main category can be matched once that category's database key exists.
            .Columns.Add("SOCIEMainCode", GetType(String))
            .Columns.Add("Fin_COA_Code", GetType(String))
        End With

        With dtblSOCIEMainCategory
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("Fin_SOCIE_CategoryType", GetType(String))
        End With

    End Sub

    ''' <summary>
    ''' Compares the captions of the first seven columns, ignoring case, with the template headers,
    ''' and renames each matching column to the internal name used by the later passes. A mismatch
    ''' sets False but does not stop the remaining renames. A table with no rows passes untouched;
    ''' fewer than seven columns throws an exception and gives False.
    ''' </summary>
    Private Function gf_ValidateExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean

        Try
            gf_ValidateExcelColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' A DataColumn's Caption equals its name unless set. So a header read
                            ' as "SOCIE Sub Category Code" lowercases to the expected text, and
                            ' the column is renamed to SubCategoryCode.
                            If .Columns(0).Caption.ToString.ToLower <> "socie sub category code" Then
                                gf_ValidateExcelColumnName = False
                            Else : .Columns(0).ColumnName = "SubCategoryCode"
                            End If
                            If .Columns(1).Caption.ToString.ToLower <> "socie sub category" Then
                                gf_ValidateExcelColumnName = False
                            Else : .Columns(1).ColumnName = "SubCategory"
                            End If
                            If .Columns(2).Caption.ToString.ToLower <> "socie main category code" Then
                                gf_ValidateExcelColumnName = False
                            Else : .Columns(2).ColumnName = "MainCategoryCode"
                            End If
                            If .Columns(3).Caption.ToString.ToLower <> "socie main category" Then
                                gf_ValidateExcelColumnName = False
                            Else : .Columns(3).ColumnName = "MainCategory"
                            End If

                            If .Columns(4).Caption.ToString.ToLower <> "socie category type" Then
                                gf_ValidateExcelColumnName = False
                            Else : .Columns(4).ColumnName = "CategoryType"
                            End If

                            ' Columns F and G carry the COA level-4 code and its description. The
                            ' import later matches both of them against the database.
                            If .Columns(5).Caption.ToString.ToLower <> "coa level 4 code" Then
                                gf_ValidateExcelColumnName = False
                            Else : .Columns(5).ColumnName = "COA_Code"
                            End If
                            If .Columns(6).Caption.ToString.ToLower <> "coa level 4" Then
                                gf_ValidateExcelColumnName = False
                            Else : .Columns(6).ColumnName = "Level4"
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Any exception gives False, for example an index error when the sheet has fewer than
            ' seven columns.
            gf_ValidateExcelColumnName = False
        End Try

    End Function

    ''' <summary>
    ''' Runs presence, length and space checks for every row, writing one error row per failing
    ''' cell. Each error names the column letter A to G, the 1-based row index, a code string and a
    ''' text argument. Column checks are gated: C and D run only if A and B passed, and E to G only
    ''' if A to D passed. Every row is scanned, so all errors are collected in one run. If the
    ''' DataSet has no table, the function returns True.
    ''' </summary>
    Private Function pf_ImportSOCIECatExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable) As Boolean

        Dim lDatatable As DataTable
        Dim intRow As Integer
        Dim blnValid As Boolean
        Dim strFirstChar As String
        Dim strLastChar As String
        Dim strCharCatCode As String
        Dim strCharMainCatCode As String

        Try
            pf_ImportSOCIECatExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    lDatatable = .Tables(0)
                    ' An empty table is reported directly by message instead of through the error
                    ' sheet.
                    If lDatatable.Rows.Count = 0 Then
                        gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        pf_ImportSOCIECatExcelValidation = False
                        Exit Function
                    End If
                    ' intRow + 1 is what gets reported, so the first data row (intRow 0) is
                    ' reported as row 1.
                    For intRow = 0 To lDatatable.Rows.Count - 1
                        blnValid = True
                        'validation for SOCIE sub category code - "SubCategoryCode"
                        If clsExtended.IsDBStrNull(lDatatable.Rows(intRow).Item("SubCategoryCode")).Length = 0 Then
                            Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intRow + 1, "0", "SOCIE Sub Category Code", "", "")
                            pf_ImportSOCIECatExcelValidation = False
                            blnValid = False
                        End If
                        ' Codes can be at most 8 characters. "ABCDEFGH" passes, while "ABCDEFGHI"
                        ' is logged with code "2".
                        If clsExtended.IsDBStrNull(lDatatable.Rows(intRow).Item("SubCategoryCode")) <> "" AndAlso clsExtended.IsDBStrNull(lDatatable.Rows(intRow).Item("SubCategoryCode")).Length > 8 Then
                            Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intRow + 1, "2", "eight (8)", "", "")
                            pf_ImportSOCIECatExcelValidation = False
                            blnValid = False
                        End If
                        If clsExtended.IsDBStrNull(lDatatable.Rows(intRow).Item("SubCategoryCode")).Length > 0 Then
                            ' The length check above guarantees at least one character here. A
                            ' leading space gives code "4"; otherwise any space at all gives code
                            ' "9". So " AB" reports only "4", while "A B" and "AB " both report
                            ' "9": codes may not contain spaces anywhere.
                            strFirstChar = lDatatable.Rows(intRow).Item("SubCategoryCode").ToString.Substring(0, 1)
                            If strFirstChar = " " Then
                                Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intRow + 1, "4", "SOCIE Sub Category Code", "", "")
                                pf_ImportSOCIECatExcelValidation = False
                                blnValid = False
                            Else
                                ' This branch runs only when the first character is not a space.
                                strCharCatCode = lDatatable.Rows(intRow).Item("SubCategoryCode").ToString
                                If strCharCatCode.Contains(" ") Then
                                    Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intRow + 1, "9", gclsError.resourcesError.GetString("CodeWithSpace"), "", "")
                                    pf_ImportSOCIECatExcelValidation = False
                                    blnValid = False
                                End If
                            End If
                        End If

                        ' Descriptions may be up to 100 characters and may contain inner spaces.
                        ' Leading and trailing spaces are each reported on their own, so " Capital
                        ' " gets both "4" and "26".
                        If clsExtended.IsDBStrNull(lDatatable.Rows(intRow).Item("SubCategory")).Length = 0 Then
                            Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", intRow + 1, "0", "SOCIE Sub Category", "", "")
                            pf_ImportSOCIECatExcelValidation = False
                            blnValid = False
                        End If
                        If clsExtended.IsDBStrNull(lDatatable.Rows(intRow).Item("SubCategory")) <> "" AndAlso clsExtended.IsDBStrNull(lDatatable.Rows(intRow).Item("SubCategory")).Length > 100 Then
                            Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", intRow + 1, "2", "hundred (100)", "", "")
                            pf_ImportSOCIECatExcelValidation = False
                            blnValid = False
                        End If
                        ' Unlike codes, descriptions are checked only at their two ends, so "Share
                        ' capital" passes.
                        If clsExtended.IsDBStrNull(lDatatable.Rows(intRow).Item("SubCategory")).Length > 0 Then
                            strFirstChar = lDatatable.Rows(intRow).Item("SubCategory").ToString.Substring(0, 1)
                            If strFirstChar = " " Then
                                Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", intRow + 1, "4", "SOCIE Sub Category", "", "")
                                pf_ImportSOCIECatExcelValidation = False
                                blnValid = False
                            End If
                            ' Takes the last character, at index Length - 1. For a one-character
                            ' description this is the same character the leading-space check
                            ' looked at.
                            strLastChar = lDatatable.Rows(intRow).Item("SubCategory").ToString.Substring(lDatatable.Rows(intRow).Item("SubCategory").ToString.Length - 1, 1)
                            If strLastChar = " " Then
                                Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", intRow + 1, "26", "SOCIE Sub Category", "", "")
                                pf_ImportSOCIECatExcelValidation = False
                                blnValid = False
                            End If
                        End If

                        'validation for SOCIE main category code - "MainCategoryCode"
                        If blnValid Then
                            ' The main category columns C and D are checked only when the sub
                            ' category columns A and B had no errors in this row, so a row with a
                            ' bad sub code does not also report its main columns.
                            If clsExtended.IsDBStrNull(lDatatable.Rows(intRow).Item("MainCategoryCode")).Length = 0 Then
                                Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", intRow + 1, "0", "SOCIE Main Category Code", "", "")
                                pf_ImportSOCIECatExcelValidation = False
                                blnValid = False
                            End If
                            If clsExtended.IsDBStrNull(lDatatable.Rows(intRow).Item("MainCategoryCode")) <> "" AndAlso clsExtended.IsDBStrNull(lDatatable.Rows(intRow).Item("MainCategoryCode")).Length > 8 Then
                                Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", intRow + 1, "2", "eight (8)", "", "")
                                pf_ImportSOCIECatExcelValidation = False
                                blnValid = False
                            End If
                            If clsExtended.IsDBStrNull(lDatatable.Rows(intRow).Item("MainCategoryCode")).Length > 0 Then
                                strFirstChar = lDatatable.Rows(intRow).Item("MainCategoryCode").ToString.Substring(0, 1)
                                If strFirstChar = " " Then
                                    Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", intRow + 1, "4", "SOCIE Main Category Code", "", "")
                                    pf_ImportSOCIECatExcelValidation = False
                                    blnValid = False
                                Else
                                    strCharMainCatCode = lDatatable.Rows(intRow).Item("MainCategoryCode").ToString
                                    If strCharMainCatCode.Contains(" ") Then
                                        Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", intRow + 1, "9", gclsError.resourcesError.GetString("CodeWithSpace"), "", "")
                                        pf_ImportSOCIECatExcelValidation = False
                                        blnValid = False
                                    End If
                                End If
                            End If

                            If clsExtended.IsDBStrNull(lDatatable.Rows(intRow).Item("MainCategory")).Length = 0 Then
                                Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", intRow + 1, "0", "SOCIE Main Category", "", "")
                                pf_ImportSOCIECatExcelValidation = False
                                blnValid = False
                            End If
                            If clsExtended.IsDBStrNull(lDatatable.Rows(intRow).Item("MainCategory")) <> "" AndAlso clsExtended.IsDBStrNull(lDatatable.Rows(intRow).Item("MainCategory")).Length > 100 Then
                                Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", intRow + 1, "2", "hundred (100)", "", "")
                                pf_ImportSOCIECatExcelValidation = False
                                blnValid = False
                            End If
                            If clsExtended.IsDBStrNull(lDatatable.Rows(intRow).Item("MainCategory")).Length > 0 Then
                                strFirstChar = lDatatable.Rows(intRow).Item("MainCategory").ToString.Substring(0, 1)
                                If strFirstChar = " " Then
                                    Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", intRow + 1, "4", "SOCIE Main Category", "", "")
                                    pf_ImportSOCIECatExcelValidation = False
                                    blnValid = False
                                End If
                                strLastChar = lDatatable.Rows(intRow).Item("MainCategory").ToString.Substring(lDatatable.Rows(intRow).Item("MainCategory").ToString.Length - 1, 1)
                                If strLastChar = " " Then
                                    Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", intRow + 1, "26", "SOCIE Main Category", "", "")
                                    pf_ImportSOCIECatExcelValidation = False
                                    blnValid = False
                                End If
                            End If
                        End If

                        If blnValid Then
                            ' Columns E to G are only checked here for being present. Their values
                            ' are matched against the database in the second pass. These checks
                            ' fail the pass but do not clear blnValid, which is reset at the start
                            ' of each row anyway.
                            If clsExtended.IsDBStrNull(lDatatable.Rows(intRow).Item("CategoryType")) = "" Then
                                Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", intRow + 1, "0", "SOCIE Category Type", "", "")
                                pf_ImportSOCIECatExcelValidation = False
                            End If

                            If clsExtended.IsDBStrNull(lDatatable.Rows(intRow).Item("COA_Code")) = "" Then
                                Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", intRow + 1, "0", "COA Level 4 Code", "", "")
                                pf_ImportSOCIECatExcelValidation = False
                            End If

                            If clsExtended.IsDBStrNull(lDatatable.Rows(intRow).Item("Level4")) = "" Then
                                Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", intRow + 1, "0", "COA Level 4", "", "")
                                pf_ImportSOCIECatExcelValidation = False
                            End If
                        End If
                    Next
                    ' Exit Function keeps whatever result the loop left, which is False if any
                    ' cell in any row failed.
                    Exit Function
                End If
            End With

        Catch ex As Exception
            ' An exception fails the pass without a message of its own. The caller then exports
            ' whatever rows dtErrorList holds at that point.
            pf_ImportSOCIECatExcelValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Function to validate the excel data
    ''' </summary>
    ''' <param name="lExcelDataset"></param>
    ''' <param name="tblErrorLog"></param>        
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Private Function gf_ValidatedImportSOCIECatExcel(ByRef lExcelDataset As DataSet, _
                                                        ByRef tblErrorLog As DataTable, _
                                                        ByRef dtblSOCIESubCategory As DataTable, ByRef dtblSOCIEMainCategory As DataTable, _
                                                        ByRef sOriWorksheetName As String) As Boolean
        ' Checks each row in a fixed order: sub category against the database and against rows
        ' staged so far, main category the same way, then category type, COA, and COA reuse. The
        ' first failure clears blnValid and skips the remaining checks for that row. A row that
        ' passes is staged. The first pass has already made every cell non-empty, so the Trim
        ' calls below receive text. Apostrophes are doubled before the values are put into Select
        ' expressions, so "Owner's" becomes 'Owner''s'.
        Dim lDatatable As DataTable
        Dim intRow As Integer
        Dim blnValid As Boolean
        Dim strSOCIE_SubCategoryCode As String
        Dim strSOCIE_MainCategoryCode As String
        Dim strFin_COA_Code As String
        Dim strFin_SOCIE_CategoryType As String

        Dim drResultsSOCIESub() As DataRow, strSOCIESubCode As String
        Dim drResultsSOCIESubDesc() As DataRow, strSOCIESubDesc As String
        Dim drResultsSOCIEMain() As DataRow, strSOCIEMainCode As String
        Dim drResultsSOCIEMainDesc() As DataRow, strSOCIEMainDesc As String
        Dim drResultsSOCIECatType() As DataRow
        Dim strSOCIEMainCatCode As String, strSOCIEMainCatDesc As String

        Dim dr As DataRow, drMainCat As DataRow
        Dim drCheckMain() As DataRow

        Try
            gf_ValidatedImportSOCIECatExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    lDatatable = .Tables(0)
                    If lDatatable.Rows.Count > 0 Then
                        For intRow = 0 To lDatatable.Rows.Count - 1
                            blnValid = True
                            strSOCIE_SubCategoryCode = ""
                            strSOCIE_MainCategoryCode = ""
                            strFin_COA_Code = ""
                            strFin_SOCIE_CategoryType = ""


                            'Validation if the SOCIE Sub category is already exists in the database
                            If gf_ValidatedSOCIESubCat(Trim(lDatatable.Rows(intRow).Item("SubCategoryCode")), Trim(lDatatable.Rows(intRow).Item("SubCategory")), strSOCIE_SubCategoryCode) = True Then
                                ' A sub category that already exists with the same code and
                                ' description is rejected with code "8". The lookup also puts its
                                ' database key in strSOCIE_SubCategoryCode, which makes the checks
                                ' below that need an empty key skip.
                                Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intRow + 1, "8", "SOCIE sub category", "", "")
                                gf_ValidatedImportSOCIECatExcel = False
                                blnValid = False
                            End If

                            'to check the duplicate SOCIE Sub Category in database.
                            If strSOCIE_SubCategoryCode = "" Then
                                ' Same code but a different description in the database is
                                ' rejected with code "7" on column A.
                                If gf_ValidatedSOCIESubCatDuplicated(Trim(lDatatable.Rows(intRow).Item("SubCategoryCode")), Trim(lDatatable.Rows(intRow).Item("SubCategory"))) = True Then
                                    Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intRow + 1, "7", "SOCIE sub category", "", "")
                                    gf_ValidatedImportSOCIECatExcel = False
                                    blnValid = False
                                End If
                            End If

                            'to check the duplicate SOCIE Sub Category Desc in database.
                            If blnValid = True Then
                                If strSOCIE_SubCategoryCode = "" Then
                                    ' Same description under a different code in the database is
                                    ' rejected with code "13" on column B.
                                    If gf_ValidatedSOCIESubCatDescDuplicated(Trim(lDatatable.Rows(intRow).Item("SubCategoryCode")), Trim(lDatatable.Rows(intRow).Item("SubCategory"))) = True Then
                                        Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", intRow + 1, "13", "SOCIE sub category", "", "")
                                        gf_ValidatedImportSOCIECatExcel = False
                                        blnValid = False
                                    End If
                                End If
                            End If

                            'to check the duplicate SOCIE Sub Category in dtblSOCIESubCategory datatable 
                            If blnValid Then
                                If strSOCIE_SubCategoryCode = "" Then
                                    If dtblSOCIESubCategory.Rows.Count > 0 Then
                                        strSOCIESubCode = Trim(lDatatable.Rows(intRow).Item("SubCategoryCode"))
                                        ' Doubling apostrophes keeps the DataTable.Select string
                                        ' literal intact. The staged rows themselves hold the
                                        ' unescaped trimmed text.
                                        strSOCIESubCode = strSOCIESubCode.Replace("'", "''")

                                        strSOCIESubDesc = Trim(lDatatable.Rows(intRow).Item("SubCategory"))
                                        strSOCIESubDesc = strSOCIESubDesc.Replace("'", "''")

                                        ' Against rows already staged from this sheet, the same
                                        ' code with a different description is rejected with code
                                        ' "11". The same code with the same description is
                                        ' allowed, so several rows can list one sub category with
                                        ' different COAs and later become one header with several
                                        ' details.
                                        drResultsSOCIESub = dtblSOCIESubCategory.Select("Code = '" & strSOCIESubCode & "' AND Description <> '" & strSOCIESubDesc & "'")

                                        If drResultsSOCIESub.Length > 0 Then
                                            Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intRow + 1, "11", "SOCIE sub category", sOriWorksheetName, "")
                                            gf_ValidatedImportSOCIECatExcel = False
                                            blnValid = False
                                        End If
                                    End If
                                End If
                            End If

                            'to check the duplicate SOCIE Sub Category Desc in dtblSOCIESubCategory datatable 
                            If blnValid Then
                                If strSOCIE_SubCategoryCode = "" Then
                                    If dtblSOCIESubCategory.Rows.Count > 0 Then
                                        strSOCIESubCode = Trim(lDatatable.Rows(intRow).Item("SubCategoryCode"))
                                        strSOCIESubCode = strSOCIESubCode.Replace("'", "''")

                                        strSOCIESubDesc = Trim(lDatatable.Rows(intRow).Item("SubCategory"))
                                        strSOCIESubDesc = strSOCIESubDesc.Replace("'", "''")

                                        ' Against staged rows, the same description under a
                                        ' different code is rejected with code "14" on column B.
                                        drResultsSOCIESubDesc = dtblSOCIESubCategory.Select("Code <> '" & strSOCIESubCode & "' AND Description = '" & strSOCIESubDesc & "'")

                                        If drResultsSOCIESubDesc.Length > 0 Then
                                            Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", intRow + 1, "14", "SOCIE sub category", sOriWorksheetName, "")
                                            gf_ValidatedImportSOCIECatExcel = False
                                            blnValid = False
                                        End If
                                    End If
                                End If
                            End If

                            'Validation if the SOCIE Main category is already exists in the database
                            If blnValid Then
                                ' The Boolean result is not used. When an exact main category
                                ' already exists, this only fills strSOCIE_MainCategoryCode with
                                ' its key. That existing main category is then reused: its
                                ' duplicate checks are skipped and no new main row is staged.
                                gf_ValidatedSOCIEMainCat(Trim(lDatatable.Rows(intRow).Item("MainCategoryCode")), Trim(lDatatable.Rows(intRow).Item("MainCategory")), strSOCIE_MainCategoryCode)
                            End If

                            'to check the duplicate SOCIE Main Category in database.
                            If blnValid Then
                                If strSOCIE_MainCategoryCode = "" Then
                                    ' A new main code that exists in the database with a different
                                    ' description is rejected with code "7" on column C.
                                    If gf_ValidatedSOCIEMainCatDuplicated(Trim(lDatatable.Rows(intRow).Item("MainCategoryCode")), Trim(lDatatable.Rows(intRow).Item("MainCategory"))) = True Then
                                        Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", intRow + 1, "7", "SOCIE main category", "", "")
                                        gf_ValidatedImportSOCIECatExcel = False
                                        blnValid = False
                                    End If
                                End If
                            End If

                            'to check the duplicate SOCIE Main Category Desc in database.
                            If blnValid Then
                                If strSOCIE_MainCategoryCode = "" Then
                                    If gf_ValidatedSOCIEMainCatDescDuplicated(Trim(lDatatable.Rows(intRow).Item("MainCategoryCode")), Trim(lDatatable.Rows(intRow).Item("MainCategory"))) = True Then
                                        Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", intRow + 1, "13", "SOCIE main category", "", "")
                                        gf_ValidatedImportSOCIECatExcel = False
                                        blnValid = False
                                    End If
                                End If
                            End If

                            'to check the duplicate SOCIE Main Category in dtblSOCIEMainCategory datatable 
                            If blnValid Then
                                If strSOCIE_MainCategoryCode = "" Then
                                    If dtblSOCIEMainCategory.Rows.Count > 0 Then
                                        strSOCIEMainCode = Trim(lDatatable.Rows(intRow).Item("MainCategoryCode"))
                                        strSOCIEMainCode = strSOCIEMainCode.Replace("'", "''")

                                        strSOCIEMainDesc = Trim(lDatatable.Rows(intRow).Item("MainCategory"))
                                        strSOCIEMainDesc = strSOCIEMainDesc.Replace("'", "''")

                                        ' Against staged main rows, the same main code with a
                                        ' different description is rejected with code "11".
                                        ' Several sheet rows naming the same main code and
                                        ' description are allowed.
                                        drResultsSOCIEMain = dtblSOCIEMainCategory.Select("Code = '" & strSOCIEMainCode & "' AND Description <> '" & strSOCIEMainDesc & "'")

                                        If drResultsSOCIEMain.Length > 0 Then
                                            Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", intRow + 1, "11", "SOCIE main category", sOriWorksheetName, "")
                                            gf_ValidatedImportSOCIECatExcel = False
                                            blnValid = False
                                        End If
                                    End If
                                End If
                            End If

                            'to check the duplicate SOCIE Main Category Desc in dtblSOCIEMainCategory datatable 
                            If blnValid Then
                                If strSOCIE_MainCategoryCode = "" Then
                                    If dtblSOCIEMainCategory.Rows.Count > 0 Then
                                        strSOCIEMainCode = Trim(lDatatable.Rows(intRow).Item("MainCategoryCode"))
                                        strSOCIEMainCode = strSOCIEMainCode.Replace("'", "''")

                                        strSOCIEMainDesc = Trim(lDatatable.Rows(intRow).Item("MainCategory"))
                                        strSOCIEMainDesc = strSOCIEMainDesc.Replace("'", "''")

                                        ' Against staged main rows, the same main description
                                        ' under a different code is rejected with code "14" on
                                        ' column D.
                                        drResultsSOCIEMainDesc = dtblSOCIEMainCategory.Select("Code <> '" & strSOCIEMainCode & "' AND Description = '" & strSOCIEMainDesc & "'")

                                        If drResultsSOCIEMainDesc.Length > 0 Then
                                            Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", intRow + 1, "14", "SOCIE main category", sOriWorksheetName, "")
                                            gf_ValidatedImportSOCIECatExcel = False
                                            blnValid = False
                                        End If
                                    End If
                                End If
                            End If

                            'Validation if the SOCIE Category Type is already exists in the database
                            If blnValid Then
                                ' The type text must equal a category type description stored in
                                ' the system parameters. On failure, strFin_SOCIE_CategoryType
                                ' holds a message listing the allowed descriptions, and that
                                ' message becomes the error's text. On success, it holds the
                                ' ParameterID that is staged with a new main category.
                                If gf_ValidatedSOCIECatType(Trim(lDatatable.Rows(intRow).Item("CategoryType")), strFin_SOCIE_CategoryType) = False Then
                                    Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", intRow + 1, "9", strFin_SOCIE_CategoryType, "", "")
                                    gf_ValidatedImportSOCIECatExcel = False
                                    blnValid = False
                                End If
                            End If

                            'Validation if the COA code is already exists in the database
                            If blnValid Then
                                ' The COA code and its level-4 description must match together. A
                                ' failure is reported on both columns F and G. On success,
                                ' strFin_COA_Code holds the COA's database key.
                                If gf_ValidatedCOA(Trim(lDatatable.Rows(intRow).Item("COA_Code")), Trim(lDatatable.Rows(intRow).Item("Level4")), strFin_COA_Code) = False Then
                                    Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", intRow + 1, "15", "COA Level 4", sOriWorksheetName, "")
                                    Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", intRow + 1, "15", "COA Level 4", sOriWorksheetName, "")
                                    gf_ValidatedImportSOCIECatExcel = False
                                    blnValid = False
                                End If
                            End If

                            'To check if the COA not exists in SOCIE Category before
                            If blnValid Then
                                ' A COA already linked to any sub category detail in the database
                                ' is rejected with code "16", so each COA belongs to at most one
                                ' sub category.
                                If gf_ValidatedSOCIECOA(strFin_COA_Code) = False Then
                                    Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", intRow + 1, "16", "DuplicateCOASOCIESub", "", "")
                                    gf_ValidatedImportSOCIECatExcel = False
                                    blnValid = False
                                End If
                            End If

                            'To check the duplicate COA in the dtblSOCIESubCategory
                            If blnValid Then
                                If strFin_COA_Code <> "" Then
                                    If dtblSOCIESubCategory.Rows.Count > 0 Then
                                        ' The same check applied to the rows staged from this
                                        ' sheet. For example, if rows 2 and 5 both give COA 1001,
                                        ' row 5 is rejected with code "17".
                                        drCheckMain = dtblSOCIESubCategory.Select("Fin_COA_Code = '" & strFin_COA_Code & "'")

                                        If drCheckMain.Length > 0 Then
                                            Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", intRow + 1, "17", "COA Level 4", sOriWorksheetName, "")
                                            gf_ValidatedImportSOCIECatExcel = False
                                            blnValid = False
                                        End If
                                    End If
                                End If
                            End If

                            ' Only rows that passed every check are staged. A failed row is simply
                            ' not staged, and later rows are still checked so that all errors get
                            ' reported.
                            If blnValid Then
                                strSOCIEMainCatCode = Trim(lDatatable.Rows(intRow).Item("MainCategoryCode"))
                                strSOCIEMainCatCode = strSOCIEMainCatCode.Replace("'", "''")

                                strSOCIEMainCatDesc = Trim(lDatatable.Rows(intRow).Item("MainCategory"))
                                strSOCIEMainCatDesc = strSOCIEMainCatDesc.Replace("'", "''")



                                ' New sub rows take the existing main key when one was found, or
                                ' an empty key when the main category is new. In the second case
                                ' gf_SaveSOCIEMainCategory fills the key in later by matching
                                ' SOCIEMainCode.
                                If strSOCIE_SubCategoryCode = "" Then
                                    dr = dtblSOCIESubCategory.NewRow()
                                    dr("Code") = Trim(lDatatable.Rows(intRow).Item("SubCategoryCode"))
                                    dr("Description") = Trim(lDatatable.Rows(intRow).Item("SubCategory"))
                                    dr("Fin_SOCIE_MainCategoryCode") = strSOCIE_MainCategoryCode
                                    dr("SOCIEMainCode") = Trim(lDatatable.Rows(intRow).Item("MainCategoryCode"))
                                    dr("Fin_COA_Code") = strFin_COA_Code
                                    dtblSOCIESubCategory.Rows.Add(dr)
                                End If

                                If strSOCIE_MainCategoryCode = "" Then
                                    ' A new main category is staged once per code and description.
                                    ' Later rows naming the same main category reuse the staged
                                    ' row instead of adding another.
                                    drResultsSOCIECatType = dtblSOCIEMainCategory.Select("Code = '" & strSOCIEMainCatCode & "' AND Description = '" & strSOCIEMainCatDesc & "'")
                                    If drResultsSOCIECatType.Length = 0 Then
                                        drMainCat = dtblSOCIEMainCategory.NewRow()
                                        drMainCat("Code") = Trim(lDatatable.Rows(intRow).Item("MainCategoryCode"))
                                        drMainCat("Description") = Trim(lDatatable.Rows(intRow).Item("MainCategory"))
                                        drMainCat("Fin_SOCIE_CategoryType") = strFin_SOCIE_CategoryType
                                        dtblSOCIEMainCategory.Rows.Add(drMainCat)
                                    End If
                                End If

                            End If

                        Next
                        ' Leaves with the accumulated result. With no table or no rows the result
                        ' is True, which the caller never reaches because the first pass rejects
                        ' empty data.
                        Exit Function
                    End If
                End If
            End With

        Catch ex As Exception
            ' Exceptions are reported by the shared handler and fail the pass.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportSOCIECatExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Looks for an exact code and description match within the current group. If one exists, it
    ''' returns True and passes the row's Fin_SOCIE_SubCategoryCode back through the ByRef argument.
    ''' An exception returns False, which the caller treats as not found.
    ''' </summary>
    Private Function gf_ValidatedSOCIESubCat(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_SOCIE_SubCategoryCode As String) As Boolean
        Dim sSQLCmd As String = ""
        Dim oDs As DataSet = New DataSet()
        Dim sCodeDate As String
        Dim sDescDate As String

        Try
            gf_ValidatedSOCIESubCat = False

            sCodeDate = sCode
            ' Apostrophes are doubled for the SQL literal, so "Owner's" is sent as 'Owner''s'.
            sCodeDate = sCodeDate.Replace("'", "''")

            sDescDate = sDesc
            sDescDate = sDescDate.Replace("'", "''")

            ' NOLOCK makes SQL Server read without taking shared locks, so these lookups do not
            ' wait on other writers. They can also see rows that are not yet committed.
            sSQLCmd = "SELECT Fin_SOCIE_SubCategoryCode FROM M_SOCIE_SubCategory_Main WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND " & _
                        "Code = '" & sCodeDate & "' AND " & _
                        "Description = '" & sDescDate & "'"

            oDs = gf_ExecuteDataset(sSQLCmd)

            With oDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' When several rows match, the first row's key is used.
                            sFin_SOCIE_SubCategoryCode = .Rows(0).Item("Fin_SOCIE_SubCategoryCode")
                            gf_ValidatedSOCIESubCat = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedSOCIESubCat = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the group already has this sub code with any other description. On an
    ''' exception the result is False, so no duplicate is reported.
    ''' </summary>
    Private Function gf_ValidatedSOCIESubCatDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        Dim sSQLCmd As String = ""
        Dim oDs As DataSet = New DataSet()
        Dim sCodeDate As String
        Dim sDescDate As String

        Try
            gf_ValidatedSOCIESubCatDuplicated = False

            sCodeDate = sCode
            sCodeDate = sCodeDate.Replace("'", "''")

            sDescDate = sDesc
            sDescDate = sDescDate.Replace("'", "''")

            sSQLCmd = "SELECT * FROM M_SOCIE_SubCategory_Main WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND " & _
                        "Code = '" & sCodeDate & "' AND" & _
                        "       Description <> '" & sDescDate & "'"

            oDs = gf_ExecuteDataset(sSQLCmd)

            With oDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedSOCIESubCatDuplicated = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedSOCIESubCatDuplicated = False
        End Try
    End Function


    ''' <summary>
    ''' Returns True when the group already has this description under any other code. On an
    ''' exception the result is False.
    ''' </summary>
    Private Function gf_ValidatedSOCIESubCatDescDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        Dim sSQLCmd As String = ""
        Dim oDs As DataSet = New DataSet()
        Dim sCodeDate As String
        Dim sDescDate As String

        Try
            gf_ValidatedSOCIESubCatDescDuplicated = False

            sCodeDate = sCode
            sCodeDate = sCodeDate.Replace("'", "''")

            sDescDate = sDesc
            sDescDate = sDescDate.Replace("'", "''")

            sSQLCmd = "SELECT * FROM M_SOCIE_SubCategory_Main WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND " & _
                        "Code <> '" & sCodeDate & "' AND" & _
                        "       Description = '" & sDescDate & "'"

            oDs = gf_ExecuteDataset(sSQLCmd)

            With oDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedSOCIESubCatDescDuplicated = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedSOCIESubCatDescDuplicated = False
        End Try
    End Function

    ''' <summary>
    ''' The main category counterpart of gf_ValidatedSOCIESubCat. An exact code and description
    ''' match returns True and passes back Fin_SOCIE_MainCategoryCode.
    ''' </summary>
    Private Function gf_ValidatedSOCIEMainCat(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_SOCIE_MainCategoryCode As String) As Boolean
        Dim sSQLCmd As String = ""
        Dim oDs As DataSet = New DataSet()
        Dim sCodeDate As String
        Dim sDescDate As String

        Try
            gf_ValidatedSOCIEMainCat = False

            sCodeDate = sCode
            sCodeDate = sCodeDate.Replace("'", "''")

            sDescDate = sDesc
            sDescDate = sDescDate.Replace("'", "''")

            sSQLCmd = "SELECT Fin_SOCIE_MainCategoryCode FROM M_SOCIE_MainCategory WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND " & _
                        "Code = '" & sCodeDate & "' AND " & _
                        "Description = '" & sDescDate & "'"

            oDs = gf_ExecuteDataset(sSQLCmd)

            With oDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_SOCIE_MainCategoryCode = .Rows(0).Item("Fin_SOCIE_MainCategoryCode")
                            gf_ValidatedSOCIEMainCat = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedSOCIEMainCat = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when this main code exists in the group with another description.
    ''' </summary>
    Private Function gf_ValidatedSOCIEMainCatDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        Dim sSQLCmd As String = ""
        Dim oDs As DataSet = New DataSet()
        Dim sCodeDate As String
        Dim sDescDate As String

        Try
            gf_ValidatedSOCIEMainCatDuplicated = False

            sCodeDate = sCode
            sCodeDate = sCodeDate.Replace("'", "''")

            sDescDate = sDesc
            sDescDate = sDescDate.Replace("'", "''")

            sSQLCmd = "SELECT * FROM M_SOCIE_MainCategory WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND " & _
                        "Code = '" & sCodeDate & "' AND" & _
                        "       Description <> '" & sDescDate & "'"

            oDs = gf_ExecuteDataset(sSQLCmd)

            With oDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedSOCIEMainCatDuplicated = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedSOCIEMainCatDuplicated = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when this main description exists in the group under another code.
    ''' </summary>
    Private Function gf_ValidatedSOCIEMainCatDescDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        Dim sSQLCmd As String = ""
        Dim oDs As DataSet = New DataSet()
        Dim sCodeDate As String
        Dim sDescDate As String

        Try
            gf_ValidatedSOCIEMainCatDescDuplicated = False

            sCodeDate = sCode
            sCodeDate = sCodeDate.Replace("'", "''")

            sDescDate = sDesc
            sDescDate = sDescDate.Replace("'", "''")

            sSQLCmd = "SELECT * FROM M_SOCIE_MainCategory WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND " & _
                        "Code <> '" & sCodeDate & "' AND" & _
                        "       Description = '" & sDescDate & "'"

            oDs = gf_ExecuteDataset(sSQLCmd)

            With oDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedSOCIEMainCatDescDuplicated = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedSOCIEMainCatDescDuplicated = False
        End Try
    End Function


    ''' <summary>
    ''' Resolves a category type description to its ParameterID. When there is no match, it returns
    ''' False and builds a message listing every allowed description, using the same parameter query
    ''' without the description filter. The query is not limited to a group.
    ''' </summary>
    Private Function gf_ValidatedSOCIECatType(ByRef sDesc As String, ByRef sFin_SOCIE_CategoryType As String) As Boolean
        Dim sSQLCmd As String = "", sSQLCmd1 As String = ""
        Dim oDs As DataSet = New DataSet()
        Dim oDs1 As DataSet = New DataSet()
        Dim sDescDate As String
        Dim i As Integer

        Try
            gf_ValidatedSOCIECatType = False

            sSQLCmd1 = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) " & _
                        "WHERE ParameterType = 'SOCIE_Cat_Type'"

            sDescDate = sDesc
            sDescDate = sDescDate.Replace("'", "''")

            ' The base query is reused, with the description filter added for the lookup. Only the
            ' unfiltered form feeds the message.
            sSQLCmd = sSQLCmd1 & " AND Description = '" & sDescDate & "'"

            oDs = gf_ExecuteDataset(sSQLCmd)

            With oDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' On a match, the first row's ParameterID is what gets staged with a
                            ' new main category.
                            sFin_SOCIE_CategoryType = .Rows(0).Item("ParameterID")
                            gf_ValidatedSOCIECatType = True
                        Else
                            sSQLCmd = sSQLCmd1

                            oDs1 = gf_ExecuteDataset(sSQLCmd)

                            If oDs1.Tables.Count > 0 Then
                                If oDs1.Tables(0).Rows.Count > 0 Then
                                    ' For allowed descriptions "X" and "Y", the loop builds "You
                                    ' are just allowed to define 'X', 'Y', ". The two trailing
                                    ' characters are then cut and " on this field" appended.
                                    sFin_SOCIE_CategoryType = "You are just allowed to define "
                                    For i = 0 To oDs1.Tables(0).Rows.Count - 1
                                        sFin_SOCIE_CategoryType = sFin_SOCIE_CategoryType & "'" & oDs1.Tables(0).Rows(i).Item("Description") & "', "
                                    Next
                                    ' Removes the final ", " left by the loop. It runs only when
                                    ' at least one parameter row exists, so the string is always
                                    ' long enough.
                                    sFin_SOCIE_CategoryType = sFin_SOCIE_CategoryType.Substring(0, sFin_SOCIE_CategoryType.Length - 2)
                                    sFin_SOCIE_CategoryType = sFin_SOCIE_CategoryType & " on this field"
                                End If
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedSOCIECatType = False
        End Try
    End Function

    ''' <summary>
    ''' Accepts a COA only when its level-4 code and description match together, it belongs to the
    ''' current group, and its chain through levels three and two reaches a level-one code from 50
    ''' to 59. The export's COA listing uses the same range.
    ''' </summary>
    Private Function gf_ValidatedCOA(ByRef sCode As String, ByRef sDesc As String, ByRef sFinCode As String) As Boolean
        Dim sSQLCmd As String = ""
        Dim oDs As DataSet = New DataSet()
        Dim sCodeDate As String
        Dim sDescDate As String

        Try
            gf_ValidatedCOA = False

            sCodeDate = sCode
            sCodeDate = sCodeDate.Replace("'", "''")

            sDescDate = sDesc
            sDescDate = sDescDate.Replace("'", "''")

            sSQLCmd = "SELECT * FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                        "INNER JOIN M_COA_LevelThree B WITH (NOLOCK)" & _
                        " ON      A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code" & _
                        "      INNER JOIN M_COA_LevelTwo C WITH (NOLOCK)" & _
                        " ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code" & _
                        "      INNER JOIN M_COA_LevelOne D WITH (NOLOCK)" & _
                        " ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code" & _
                        " WHERE A.GroupCode = '" & GroupId & "' AND COA_LevelOne_Code BETWEEN 50 AND 59 AND" & _
                        "       COA_Code = '" & sCodeDate & "' AND A.Description = '" & sDescDate & "'"

            oDs = gf_ExecuteDataset(sSQLCmd)

            With oDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Returns the COA's database key. This key, not the sheet's code, is
                            ' used for the reuse checks and the detail insert.
                            sFinCode = .Rows(0).Item("Fin_COA_Code")
                            gf_ValidatedCOA = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedCOA = False
        End Try
    End Function

    ''' <summary>
    ''' Starts at True, meaning the COA is free to use. It becomes False when any sub category in
    ''' the group already has a detail row for it. An exception also gives False, so the row is
    ''' rejected.
    ''' </summary>
    Private Function gf_ValidatedSOCIECOA(ByRef sFinCodeCode As String) As Boolean
        Dim sSQLCmd As String = ""
        Dim oDs As DataSet = New DataSet()


        Try
            gf_ValidatedSOCIECOA = True

            ' The key passed in comes from gf_ValidatedCOA's database lookup, not from the sheet.
            sSQLCmd = "SELECT * FROM M_SOCIE_SubCategory_Main A WITH (NOLOCK) " & _
                        "INNER JOIN M_SOCIE_SubCategory_Detail B WITH (NOLOCK)" & _
                        " ON      A.Fin_SOCIE_SubCategoryCode = B.Fin_SOCIE_SubCategoryCode" & _
                        " WHERE A.GroupCode = '" & GroupId & "' AND" & _
                        " Fin_COA_Code = '" & sFinCodeCode & "'"


            oDs = gf_ExecuteDataset(sSQLCmd)

            With oDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedSOCIECOA = False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedSOCIECOA = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts each staged main category through a stored procedure, with an audit row first. Any
    ''' failure returns False, and the caller rolls back. The same SqlParameter objects are reused
    ''' for every row, with only their values changing. A zero result from gf_ExecuteStoredProcedure
    ''' counts as failure.
    ''' </summary>
    Private Function gf_SaveSOCIEMainCategory(ByRef dtblSOCIEMainCategory As DataTable, ByRef dtblSOCIESubCategory As DataTable) As Boolean
        Dim paramFin_SOCIE_MainCategoryCode As New SqlParameter("@Fin_SOCIE_MainCategoryCode", SqlDbType.Int)
        Dim paramGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
        Dim paramCode As New SqlParameter("@Code", SqlDbType.NVarChar, 20)
        Dim paramDesc As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
        Dim paramFin_SOCIE_CategoryType As New SqlParameter("@Fin_SOCIE_CategoryType", SqlDbType.NVarChar, 20)
        Dim paramIsDefault As New SqlParameter("@IsDefault", SqlDbType.Bit)
        Dim paramLoginID As New SqlParameter("@LoginID", SqlDbType.Int)
        Dim paramFin_SOCIE_MainCategoryCodeReturn As New SqlParameter("@Fin_SOCIE_MainCategoryCodeReturn", SqlDbType.Int)
        Dim strSQL As String
        Dim i As Integer
        Dim strFin_SOCIE_MainCategoryCode As String
        Dim drResults() As DataRow
        Dim z As Integer

        Try
            gf_SaveSOCIEMainCategory = True


            '    DATA-PREPARATION
            '=============================================

            strSQL = "Finproc_M_SOCIE_MainCategoryInsert"
            ' The procedure returns the new main category's key through this output parameter. It
            ' is read after each call to link the staged sub rows.
            paramFin_SOCIE_MainCategoryCodeReturn.Direction = ParameterDirection.Output
            paramFin_SOCIE_MainCategoryCodeReturn.Value = ""
            paramFin_SOCIE_MainCategoryCode.Value = 0

            With dtblSOCIEMainCategory

                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        paramGroupCode.Value = GroupId
                        paramCode.Value = clsExtended.IsDBStrNull(.Rows(i).Item("Code"))
                        paramDesc.Value = clsExtended.IsDBStrNull(.Rows(i).Item("Description"))
                        paramFin_SOCIE_CategoryType.Value = clsExtended.IsDBStrNull(.Rows(i).Item("Fin_SOCIE_CategoryType"))
                        paramIsDefault.Value = False
                        paramLoginID.Value = LoginId

                        'INSERT AUDIT TRIAL
                        '=====================================
                        If Not clsExtended.gf_AuditTrialInsert("M_SOCIE_MainCategory", "", "", "", paramCode.Value, "", "", "", "", "", "", "", "", "", "Insert", True, "") Then
                            gf_SaveSOCIEMainCategory = False
                            Exit Function
                        End If

                        If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, New SqlParameter() {paramFin_SOCIE_MainCategoryCode, paramGroupCode, paramCode, paramDesc, paramFin_SOCIE_CategoryType, paramIsDefault, paramLoginID, paramFin_SOCIE_MainCategoryCodeReturn}) = 0 Then
                            gf_SaveSOCIEMainCategory = False
                            Exit Function
                        End If

                        ' When a key came back, staged sub rows with an empty main key and a
                        ' matching sheet main code get that key. For example, if main "M1" returns
                        ' 57, every staged sub row with SOCIEMainCode M1 and an empty key receives
                        ' 57. Rows that already held an existing main key are left alone.
                        If Not clsExtended.IsDBStrNull(paramFin_SOCIE_MainCategoryCodeReturn.Value) = "" Then
                            strFin_SOCIE_MainCategoryCode = paramCode.Value
                            strFin_SOCIE_MainCategoryCode = strFin_SOCIE_MainCategoryCode.Replace("'", "''")
                            If Not dtblSOCIESubCategory Is Nothing Then
                                If dtblSOCIESubCategory.Rows.Count > 0 Then
                                    ' The main code's apostrophes are doubled for this Select
                                    ' literal, and the empty-key filter keeps this match limited
                                    ' to rows that are waiting for a new main.
                                    drResults = dtblSOCIESubCategory.Select("Fin_SOCIE_MainCategoryCode = '' AND SOCIEMainCode = '" & strFin_SOCIE_MainCategoryCode & "'")
                                    If drResults.Length > 0 Then
                                        For z = 0 To drResults.Length - 1
                                            drResults(z).Item("Fin_SOCIE_MainCategoryCode") = paramFin_SOCIE_MainCategoryCodeReturn.Value
                                        Next
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_SaveSOCIEMainCategory = False
        End Try
    End Function

    ''' <summary>
    ''' Groups the staged rows by sub code. For each code it inserts one header using the first
    ''' row's description and main key, then one detail per row that has a COA key. For example,
    ''' staged rows S1, S1 and S2 produce two headers and three details. Every insert runs inside
    ''' the caller's transaction.
    ''' </summary>
    Private Function gf_SaveSOCIESubCategory(ByRef dtblSOCIESubCategory As DataTable) As Boolean
        Dim drResults() As DataRow
        Dim intCtr1 As Integer
        Dim paramFin_SOCIE_SubCategoryCode As New SqlParameter("@Fin_SOCIE_SubCategoryCode", SqlDbType.Int)
        Dim paramGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
        Dim paramCode As New SqlParameter("@Code", SqlDbType.NVarChar, 20)
        Dim paramDesc As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
        Dim paramFin_SOCIE_MainCategoryCode As New SqlParameter("@Fin_SOCIE_MainCategoryCode", SqlDbType.Int)
        Dim paramIsDefault As New SqlParameter("@IsDefault", SqlDbType.Bit)
        Dim paramLoginID As New SqlParameter("@LoginID", SqlDbType.Int)
        Dim paramFin_SOCIE_SubCategoryReturn As New SqlParameter("@Fin_SOCIE_SubCategoryReturn", SqlDbType.Int)
        Dim paramFin_COA_Code As New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
        Dim strSQL As String
        Dim z As Integer
        Dim dtblView As DataView
        Dim dtblDistinct As DataTable

        Try
            gf_SaveSOCIESubCategory = True


            '    DATA-PREPARATION
            '=============================================
            intCtr1 = 0

            dtblView = New DataView(dtblSOCIESubCategory)
            dtblDistinct = New DataTable
            ' ToTable with distinct set to True keeps one row per code. Each code is then looked
            ' up again to collect all of its staged rows.
            dtblDistinct = dtblView.ToTable(True, "Code")

            With dtblDistinct

                If .Rows.Count > 0 Then
                    For z = 0 To .Rows.Count - 1
                        '   Insert sub category header and details
                        '   ===========================================
                        drResults = dtblSOCIESubCategory.Select("ISNULL(Code,'') = '" & clsExtended.IsDBStrNull(.Rows(z).Item("Code")).Replace("'", "''") & "'")

                        ' The header values come from the first matching row. The second pass
                        ' makes every row with the same code share one description, so any row
                        ' would give the same values.
                        If drResults.Length > 0 Then
                            strSQL = "Finproc_M_SOCIE_SubCategory_MainInsert"
                            paramFin_SOCIE_SubCategoryReturn.Direction = ParameterDirection.Output
                            paramFin_SOCIE_SubCategoryReturn.Value = ""
                            ' Resets the input key to 0 for each header, because the previous
                            ' iteration overwrote it with that header's returned key.
                            paramFin_SOCIE_SubCategoryCode.Value = 0
                            paramGroupCode.Value = GroupId
                            paramCode.Value = clsExtended.IsDBStrNull(.Rows(z).Item("Code"))
                            paramDesc.Value = clsExtended.IsDBStrNull(drResults(0).Item("Description"))
                            paramFin_SOCIE_MainCategoryCode.Value = clsExtended.IsDBStrNull(drResults(0).Item("Fin_SOCIE_MainCategoryCode"))
                            paramIsDefault.Value = False
                            paramLoginID.Value = LoginId

                            'INSERT AUDIT TRIAL
                            '=====================================
                            If Not clsExtended.gf_AuditTrialInsert("M_SOCIE_SubCategory", "", "", "", paramCode.Value, "", "", "", "", "", "", "", "", "", "Insert", True, "") Then
                                gf_SaveSOCIESubCategory = False
                                Exit Function
                            End If


                            'save the batch header
                            '=====================================
                            If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, New SqlParameter() {paramFin_SOCIE_SubCategoryCode, paramGroupCode, paramCode, paramDesc, paramFin_SOCIE_MainCategoryCode, paramIsDefault, paramLoginID, paramFin_SOCIE_SubCategoryReturn}) = 0 Then
                                gf_SaveSOCIESubCategory = False
                                Exit Function
                            End If

                            'take the new sub category code for the details
                            '=====================================
                            paramFin_SOCIE_SubCategoryCode.Value = paramFin_SOCIE_SubCategoryReturn.Value

                            '*Insert   BATCH DETAIL
                            '===================================================
                            For intCtr1 = 0 To drResults.Length - 1
                                strSQL = "Finproc_M_SOCIE_SubCategory_DetailInsert"

                                ' A row without a COA key gets no detail. Staged rows always carry
                                ' one, because gf_ValidatedCOA must succeed before a row is
                                ' staged.
                                If Not clsExtended.IsDBStrNull(drResults(intCtr1).Item("Fin_COA_Code")) = "" Then
                                    paramFin_COA_Code.Value = drResults(intCtr1).Item("Fin_COA_Code")

                                    If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, New SqlParameter() {paramFin_SOCIE_SubCategoryCode, paramFin_COA_Code}) = 0 Then
                                        gf_SaveSOCIESubCategory = False
                                        Exit Function
                                    End If
                                End If

                            Next intCtr1
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' Errors are reported here and return False, which makes the caller roll back.
            gclsError.gf_ErrorHandler(ex, False)
            gf_SaveSOCIESubCategory = False
        End Try
    End Function

#End Region

    ''' <summary >
    ''' To export template for batch
    ''' </ summary >
    ''' <param name="txtDefaultLoc"></param>
    ''' <param name="txtFileName"></param>        
    ''' <param name="chkDefaultName"></param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef txtFileName As DrateTix.FMerge_TextBox, ByRef chkDefaultName As CheckBox, ByRef sFormName As String) As Boolean
        ' Builds the file name, asks before overwriting, refills the export tables, renders them
        ' to .xls through a report, renames the sheets, and writes an audit row. Any failure
        ' returns False. File-in-use errors are reworded for the user.
        Dim vDRes As DialogResult
        Dim pclsRptViewer As ReportViewer
        Dim srtReportName As String
        Dim strRDLCFileName As String
        Dim strDataSet As String
        Dim strPath As String
        Dim strFileName As String
        Dim strCurrentPeriod As String
        Dim paramlist As String

        Try
            gf_ExportTemplate = True

            ' The location is used as given. The file path is formed as location, backslash, name
            ' and ".xls".
            strPath = txtDefaultLoc.Text.Trim

            '*Check if user tick on "Use Default Name"
            '=========================================
            If chkDefaultName.Checked = True Or txtFileName.Text.Trim = "" Then
                ' The default name is also used when the name box is blank, even with the default
                ' option unticked.
                strCurrentPeriod = clsData.CurrentPeriod
                ' Pads a one-digit period, so "3" becomes "03" and the name ends with the current
                ' year followed by 03.
                If strCurrentPeriod.Length = 1 Then
                    strCurrentPeriod = "0" & strCurrentPeriod
                End If
                strFileName = "SOCIECategory_AutomationTemplate_" & clsData.GroupName & "_" & clsData.CurrentYear & strCurrentPeriod
            Else
                strFileName = txtFileName.Text.Trim
            End If

            ' The name passes through clsExtended's special-character replacement before it is
            ' used as a file name.
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strFileName)

            '   Check existing path file name
            '   =================================================
            If System.IO.File.Exists(strPath & "\" & strFileName & ".xls") = True Then
                ' An existing file is overwritten only if the user answers Yes. Any other answer
                ' shows an information message and returns False.
                vDRes = gclsError.gf_DialogResult("OverWriteExcel")
                If vDRes <> DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If

            '*call clear datatable
            Call gf_ClearDatatable()

            '*call Initialize DataTable
            If gf_InitializeExportDataTable() = False Then
                ' Initialization errors have already been reported by
                ' gf_InitializeExportDataTable. gf_ClearDatatable must run first, because it
                ' recreates the columns that the initialization fills by name.
                gf_ExportTemplate = False
                Exit Function
            End If

            ' The report viewer and the file names are prepared for gf_ExecuteExcel, which writes
            ' lDSExport into the workbook at strPath.
            strRDLCFileName = ""
            pclsRptViewer = New ReportViewer
            srtReportName = "SOCIECategoryAutomation.rdlc"
            strDataSet = "DS_Temp_Rpt_QuanliyingSummary"

            paramlist = "ABC"
            ' After this call, gf_ChangeWorksheetName opens the written .xls and looks up sheets
            ' named Sheet1, Sheet2 and Sheet3, so the report output has to have those sheets.
            Call pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, pclsRptViewer, lDSExport, "SOCIEAutomation", strDataSet, srtReportName, strFileName, paramlist, strRDLCFileName, strPath, "")

            'CHANGE worksheet name
            Call gf_ChangeWorksheetName(strPath, strFileName)

            'audit trail
            '===============================================
            If Not clsExtended.gf_AuditTrialInsert(sFormName, strPath, strFileName, "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") Then
                ' The audit row is written after the file exists. Its failure returns False, but
                ' the file stays on disk.
                gf_ExportTemplate = False
                Exit Function
            End If

        Catch ex As Exception
            ' Exceptions rethrown by gf_ChangeWorksheetName end up here as well.
            Dim errMsg As String = ex.Message
            If (errMsg.Contains("The process cannot access the file") And _
                errMsg.Contains("because it is being used by another process")) Then
                ' A file-in-use error, for example when the workbook is already open in Excel, is
                ' replaced by a shorter message.
                errMsg = "The process cannot access to the Excel file because it is already open"
            End If
            ' Every export failure is shown as a warning message.
            gclsError.gf_ErrorHandler(errMsg, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)

            gf_ExportTemplate = False

        End Try
    End Function

    ''' <summary>
    ''' Resets all three shared export tables and defines their columns again, so repeated exports
    ''' from the same instance start empty. Exceptions here are ignored.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            'Clear data table
            dtExportMain.Rows.Clear()
            ' Columns are cleared along with rows so that the Columns.Add calls below do not fail
            ' on names that already exist.
            dtExportMain.Columns.Clear()

            dtExportCatType.Rows.Clear()
            dtExportCatType.Columns.Clear()

            dtExportCOA.Rows.Clear()
            dtExportCOA.Columns.Clear()

            'Initialized Table Definition For the export tables
            '-------------------------------------------------------------
            With dtExportMain
                ' These names match the aliases in the main export query and the names
                ' gf_ValidateExcelColumnName gives on import. ParameterID is the only column not
                ' among the seven import columns.
                .Columns.Add("SubCategoryCode", System.Type.GetType("System.String"))
                .Columns.Add("SubCategory", System.Type.GetType("System.String"))
                .Columns.Add("MainCategoryCode", System.Type.GetType("System.String"))
                .Columns.Add("MainCategory", System.Type.GetType("System.String"))
                .Columns.Add("ParameterID", System.Type.GetType("System.String"))
                .Columns.Add("CategoryType", System.Type.GetType("System.String"))
                .Columns.Add("COA_Code", System.Type.GetType("System.String"))
                .Columns.Add("Level4", System.Type.GetType("System.String"))
            End With

            With dtExportCatType
                .Columns.Add("ParameterID", System.Type.GetType("System.String"))
                .Columns.Add("Description", System.Type.GetType("System.String"))
            End With

            With dtExportCOA
                .Columns.Add("COA_Code", System.Type.GetType("System.String"))
                .Columns.Add("Level4", System.Type.GetType("System.String"))
            End With


        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Fills the three export tables from three queries run in turn. If a query returns no rows,
    ''' its table stays empty. An exception is reported and returns False, possibly leaving the
    ''' earlier tables filled.
    ''' </summary>
    Private Function gf_InitializeExportDataTable() As Boolean
        Dim rowMain As DataRow
        Dim rowType As DataRow
        Dim rowCOA As DataRow
        Dim intCounter As Integer
        Dim sSQLCmd As String
        Dim oDs As DataSet

        Try
            gf_InitializeExportDataTable = True
            sSQLCmd = ""

            'SOCIE Category main sheet layout
            '-----------------------------------
            oDs = New DataSet
            ' Returns one row per existing non-default sub category and COA link, with its main
            ' category and type description. Rows left unchanged in the template already exist in
            ' the database, so on import the exact-match lookup reports them against column A.
            sSQLCmd = "SELECT A.Code AS SubCategoryCode, A.Description AS SubCategory, B.Code AS MainCategoryCode, B.Description AS MainCategory, " & _
                      "       ParameterID, C.Description AS CategoryType, COA_Code, E.Description AS Level4" & _
                      " FROM M_SOCIE_SubCategory_Main A WITH (NOLOCK)" & _
                      " INNER JOIN M_SOCIE_MainCategory B WITH (NOLOCK)" & _
                      " ON      A.Fin_SOCIE_MainCategoryCode = B.Fin_SOCIE_MainCategoryCode" & _
                      "      INNER JOIN M_SystemParameter C WITH (NOLOCK)" & _
                      " ON Fin_SOCIE_CategoryType = ParameterID" & _
                      "      INNER JOIN M_SOCIE_SubCategory_Detail D WITH (NOLOCK)" & _
                      " ON A.Fin_SOCIE_SubCategoryCode = D.Fin_SOCIE_SubCategoryCode" & _
                      "      INNER JOIN M_COA_LevelFour E WITH (NOLOCK)" & _
                      " ON D.Fin_COA_Code = E.Fin_COA_Code" & _
                      " WHERE A.GroupCode = '" & GroupId & "' AND ParameterType = 'SOCIE_Cat_Type'" & _
                      vbTab & "AND A.IsDefault = 0" & _
                      " ORDER BY A.Code, B.Code, ParameterID, CAST(COA_Code AS NUMERIC(22,0))"

            ' The CAST in the ORDER BY sorts COA codes as numbers, so 100 comes after 99 instead
            ' of after 10.
            oDs = gf_ExecuteDataset(sSQLCmd)
            With oDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For intCounter = 0 To .Rows.Count - 1
                                rowMain = dtExportMain.NewRow
                                rowMain("SubCategoryCode") = .Rows(intCounter).Item("SubCategoryCode")
                                rowMain("SubCategory") = .Rows(intCounter).Item("SubCategory")
                                rowMain("MainCategoryCode") = .Rows(intCounter).Item("MainCategoryCode")
                                rowMain("MainCategory") = .Rows(intCounter).Item("MainCategory")
                                rowMain("ParameterID") = .Rows(intCounter).Item("ParameterID")
                                rowMain("CategoryType") = .Rows(intCounter).Item("CategoryType")
                                rowMain("COA_Code") = .Rows(intCounter).Item("COA_Code")
                                rowMain("Level4") = .Rows(intCounter).Item("Level4")
                                dtExportMain.Rows.Add(rowMain)
                            Next
                        End If
                    End With
                End If
            End With


            'SOCIE Category type sheet layout
            '-----------------------------------
            sSQLCmd = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'SOCIE_Cat_Type' ORDER BY ParameterID "

            ' The type listing comes from the same parameters that gf_ValidatedCOA's sibling,
            ' gf_ValidatedSOCIECatType, accepts on import, ordered by ParameterID.
            oDs = gf_ExecuteDataset(sSQLCmd)
            With oDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For intCounter = 0 To .Rows.Count - 1
                                rowType = dtExportCatType.NewRow
                                rowType("ParameterID") = .Rows(intCounter).Item("ParameterID")
                                rowType("Description") = .Rows(intCounter).Item("Description")
                                dtExportCatType.Rows.Add(rowType)
                            Next
                        End If
                    End With
                End If
            End With

            'COA NO sheet layout
            '-----------------------------------
            sSQLCmd = "SELECT COA_Code, A.Description AS Level4 FROM M_COA_LevelFour A WITH (NOLOCK)" & _
                      " INNER JOIN M_COA_LevelThree B WITH (NOLOCK)" & _
                      " ON      A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code" & _
                      "      INNER JOIN M_COA_LevelTwo C WITH (NOLOCK)" & _
                      " ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code" & _
                      "      INNER JOIN M_COA_LevelOne D WITH (NOLOCK)" & _
                      " ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code" & _
                      " WHERE A.GroupCode = '" & GroupId & "' AND COA_LevelOne_Code BETWEEN 50 AND 59" & _
                      " ORDER BY CAST(COA_Code AS NUMERIC(22,0))"

            ' The COA listing uses the same group filter and the same level-one range of 50 to 59
            ' as gf_ValidatedCOA, so every listed COA passes that import check.
            oDs = gf_ExecuteDataset(sSQLCmd)
            With oDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For intCounter = 0 To .Rows.Count - 1
                                rowCOA = dtExportCOA.NewRow
                                rowCOA("COA_Code") = .Rows(intCounter).Item("COA_Code")
                                rowCOA("Level4") = .Rows(intCounter).Item("Level4")
                                dtExportCOA.Rows.Add(rowCOA)
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Errors are reported and return False, and gf_ExportTemplate stops before rendering.
            gclsError.gf_ErrorHandler(ex, True)
            gf_InitializeExportDataTable = False
        End Try
    End Function

    ''' <summary>
    ''' Opens the exported file, renames its three sheets, adds titles to the two listing sheets,
    ''' shows gridlines, and saves. On failure it releases Excel and rethrows. The caller ignores
    ''' the Boolean result and sees failures only through the rethrown exception.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        Dim lExcelApp As New Excel.Application
        Dim lExcelWorkBook As Excel.Workbook
        Dim lExcelWorkSheet As Excel.Worksheet
        Dim lExcelWorkSheet1 As Excel.Worksheet
        Dim lExcelWorkSheet2 As Excel.Worksheet
        Dim lExcelWorkSheet3 As Excel.Worksheet

        Try
            'Main worksheet
            lExcelWorkBook = lExcelApp.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")

            ' Sheet1 gets the exact name the import searches for, so the template can go straight
            ' back into the import.
            lExcelWorkSheet1 = lExcelWorkBook.Sheets.Item("Sheet1")
            lExcelWorkSheet1.Name = strAddSOCIECatName
            ' Colors the sheet tab with Excel colour index 6.
            lExcelWorkSheet1.Tab.ColorIndex = CType(6, Excel.XlColorIndex)

            'Category type listing worksheet
            lExcelWorkSheet2 = lExcelWorkBook.Sheets.Item("Sheet2")
            ' For both listing sheets, the first row is deleted, a title is written into a new row
            ' 1, and a blank row 2 is inserted. If the rows were X, header, data, they become
            ' title, blank, header, data.
            With lExcelWorkSheet2
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "SOCIECategoryType_Listing"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "SOCIE Category Type Listing"
                .Cells(1, 1).Font.Bold = True

                ' This second insertion pushes the header row down to row 3, leaving a blank row
                ' under the title.
                .Range("A2").EntireRow.Insert()
            End With

            'COA listing worksheet
            lExcelWorkSheet3 = lExcelWorkBook.Sheets.Item("Sheet3")
            ' The COA listing sheet follows the same row steps as the type listing.
            With lExcelWorkSheet3
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "COA_Listing"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "COA Equity Items - Listing"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
            End With

            ' DisplayGridlines applies to the active window, so each sheet is activated in turn to
            ' set it.
            For Each lExcelWorkSheet In lExcelWorkBook.Worksheets
                lExcelWorkSheet.Activate()
                lExcelApp.ActiveWindow.DisplayGridlines = True
            Next

            ' Sheet1 is selected last so the saved workbook opens on the data sheet.
            lExcelWorkSheet1.Select()
            ' With alerts off, Excel saves without showing any prompt.
            lExcelApp.DisplayAlerts = False
            lExcelWorkBook.Save()


            'KILL PROCESS EXCEL
            '===================================================================================
            clsExtended.gf_KillExcelProcess(lExcelApp, lExcelWorkBook)

        Catch ex As Exception
            ' Alerts are turned off before Excel is released. The exception is then rethrown to
            ' gf_ExportTemplate, which shows it.
            lExcelApp.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(lExcelApp, lExcelWorkBook)
            Throw
        End Try


    End Function

    ''' <summary>
    ''' Returns whether the current user group may run the import and export tool, using the form
    ''' key "ImpExpSOCIETool".
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            ' This result replaces the initial True. If the check throws, the exception is
            ' reported and the result is False.
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("ImpExpSOCIETool", FMergeBusiness.clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)

            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function


#End Region

End Class
