' Moves RJE setup records between an Excel workbook and the M_RJE_Setup_Main and
' M_RJE_Setup_Detail tables, scoped to the current GroupId. On import, gf_ImportRJESetup briefly
' opens the workbook through Excel interop to confirm that both sheets exist and to find their
' last rows. It then reads each sheet into a DataSet and runs staged checks: column captions,
' per-cell format, database-aware rules that build two in-memory tables, and cross-sheet rules. It
' stops at the first stage that logged errors and writes them to an ErrorList worksheet. Only
' after every stage passes does it open a transaction, write the audit row, save main rows with
' their detail rows, and commit. On export, gf_ExportTemplate rebuilds the three class-level
' tables in lDSExport from the database, renders them to an .xls file through a report, and then
' renames and formats the worksheets so the same file can be re-imported.
Imports System.IO
Imports System.Data.SqlClient

Imports FMergeBusiness
Imports RalviRel.DateFormat

Imports Microsoft.Office.Interop 'Add for excel
Imports System.Runtime.InteropServices 'Add for excel

Imports DrateTix
Imports RalviRel.clsConvertingRuleSetupBatch

Imports Microsoft.Reporting.WinForms 'Add for Report Viewer
Imports System.ComponentModel 'Add for Report Viewer


''' <summary>
''' GroupId scopes every SQL query and stored-procedure call below, and LoginId is stamped on saved
''' setups; neither is declared in this class, so both come from clsData.
''' </summary>
Public Class clsAutomationRJESetup
    Inherits clsData

#Region " Class-level Declarations"
    ''' <summary>
    ''' Used only during export, for its gf_ExecuteExcel call that renders lDSExport through the
    ''' report viewer into an .xls file.
    ''' </summary>
    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    ''' <summary>
    ''' Supplies the workbook helpers used on import: finding a sheet's last row, deleting the
    ''' previous error sheet, and reading a named sheet into a DataSet.
    ''' </summary>
    Private pclsAutomationCOA As New clsAutomationCOA
    ''' <summary>
    ''' Every validation failure is recorded through this object's
    ''' ps_ImportRefEntityExcelValidation, which takes a column letter, row number, sheet name and
    ''' message number; it also writes the collected errors back as a worksheet.
    ''' </summary>
    Private pclsAutomationEntReference As New clsAutomationEntReference
    ''' <summary>
    ''' Used after an account passes validation, to fetch the COA_LevelOne_Code and Type for its
    ''' Fin_COA_Code; both values feed the SpecifyBal rule and the type-mixing rule.
    ''' </summary>
    Private pclsCOA_LevelFour As New clsCOA_LevelFour
    Private strDataTableTypeError As String = "Error"
    ''' <summary>
    ''' Sheet that receives the error list. It is deleted from the workbook at the start of every
    ''' import and recreated only when a validation stage fails.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' The three sheet names serve both directions: import compares them case-insensitively with
    ''' the workbook's sheet names, and export assigns them to the rendered sheets, so an exported
    ''' template re-imports without renaming.
    ''' </summary>
    Private strRJESetupWSName As String = "RJE_Setup"
    Private strRJESetupDetailWSName As String = "RJE_Setup_Detail"
    Private strCOAListWSName As String = "COA_List"

    ''' <summary>
    ''' Held at class level so the three tables below can be handed to the report as one DataSet.
    ''' gf_ClearDatatable resets their rows and columns at the start of each export, so repeated
    ''' exports on one instance do not stack rows.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    ''' <summary>
    ''' The tables are added in this order: main setups, detail lines, then the account list.
    ''' gf_InitializeExportDataTable fills them in that same order, one query per table.
    ''' </summary>
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Private dtExportRJEDetail As DataTable = lDSExport.Tables.Add("dtExportRJEDetail")
    Private dtExportCOA As DataTable = lDSExport.Tables.Add("dtExportCOA")

#End Region

#Region " Instance data operations"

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
    ''' Checks the form's inputs before an import or export. Only the first failing control gets an
    ''' error icon, because each failure exits at once. Import needs just a folder or path; export
    ''' also needs a file name unless the default-name box is ticked.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtDefaultLoc As FMerge_TextBox, _
                                ByRef blnImport As Boolean, _
                                ByRef chkDefaultName As CheckBox, _
                                ByRef txtFileName As FMerge_TextBox) As Boolean
        Try
            gf_Validate = True
            ' Clearing first removes icons left by an earlier call, so a control that is now valid
            ' does not keep a stale error mark.
            ErrorProvider.Clear()

            'check location blank
            If txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDefaultLoc, clsError.resourcesError.GetString("LocationBlank"))
                gf_Validate = False
                Exit Function
            End If

            ' The file-name rule applies only to exports; an import takes its whole path from
            ' txtDefaultLoc.
            If blnImport = False Then
                ' Example: with the box unticked and a file name of three spaces, Trim gives an
                ' empty string, so txtFileName is flagged and the method returns False.
                If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, clsError.resourcesError.GetString("InvalidFileName"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            ' Any exception counts as a failed validation, so callers can rely on False to mean
            ' "do not proceed".
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

#End Region

#Region " Import RJE Setup "
    ''' <summary>
    ''' Returns True only when every stage passes and the transaction commits. Each failure path
    ''' resets the progress bar to zero and returns False. Errors found in the sheet data are
    ''' written to the ErrorList worksheet; file, template and database problems are shown in a
    ''' message instead.
    ''' </summary>
    Public Function gf_ImportRJESetup(ByRef txtDefaultLoc As FMerge_TextBox, _
                                        ByRef ErrorProvider As ErrorProvider, _
                                        ByRef ProgressBar As ProgressBar, _
                                        ByRef chkAllowReimport As CheckBox, _
                                        ByRef sFormName As String) As Boolean

        ' The interop application is created at declaration, before the Try, so every early exit
        ' up to the interop release must call gf_KillExcelProcess, as the ones below do.
        Dim objExcel As New Microsoft.Office.Interop.Excel.Application 'Add for excel
        Dim objWB As Microsoft.Office.Interop.Excel.Workbook 'Add for excel
        Dim objWS As Microsoft.Office.Interop.Excel.Worksheet 'Add for excel

        Dim blnWSRJESetuplExist As Boolean
        Dim blnWSRJESetupDetailExist As Boolean
        Dim dtblExcelErrorList As DataTable
        Dim dtblImportRJESetup As DataTable
        Dim dtblImportRJESetupDetail As DataTable

        Dim iRJESetupLastRow As Integer
        Dim iRJESetupDetailLastRow As Integer
        Dim iRJESetupType As Integer
        Dim strExcelPath As String
        Dim strFullFilePath As String
        Dim DsImportRJESetupFromExcel As DataSet
        Dim DsImportRJESetupDetailFromExcel As DataSet
        Dim sErrorMsg As String
        Dim sFinID As String
        Dim sUserID As String

        Dim drarr() As DataRow
        Dim iReimportTranCount As Integer
        Dim drarrRJESetup() As DataRow
        Dim drarrRJESetupDetail() As DataRow

        Try
            gf_ImportRJESetup = True

            'create excel result set
            DsImportRJESetupFromExcel = New DataSet
            'create excel result set
            DsImportRJESetupDetailFromExcel = New DataSet

            ' The increments that follow add up to 90 (4+4+6+6+1+12+12+1+18+12+1+10+1+1+1), and
            ' the final step sets the bar to 100, so the bar never exceeds its maximum.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            strExcelPath = txtDefaultLoc.Text.Trim
            sErrorMsg = ""

            dtblExcelErrorList = New DataTable
            dtblImportRJESetup = New DataTable
            dtblImportRJESetupDetail = New DataTable

            ' Each error row names the column letter, the row number passed by the checks, the
            ' sheet it came from, and the message; the same table is reused and cleared between
            ' stages.
            With dtblExcelErrorList
                .Columns.Add("ColumnIndex", Type.GetType("System.String"))
                .Columns.Add("RowCode", Type.GetType("System.String"))
                .Columns.Add("OriWorksheet", Type.GetType("System.String"))
                .Columns.Add("ErrorMsg", Type.GetType("System.String"))
            End With

            Call gf_BuildImportDataTable(dtblImportRJESetup, dtblImportRJESetupDetail)

            blnWSRJESetuplExist = False
            blnWSRJESetupDetailExist = False

            ' The check is a case-insensitive substring search. "C:\Data\rje" becomes
            ' "C:\Data\rje.xls", while "C:\Data\rje.XLSX" already contains ".xls" and is left as
            ' it is.
            Dim iPos As Integer = 0
            iPos = strExcelPath.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)

            If iPos = -1 Then
                strExcelPath = strExcelPath & ".xls"
            End If

            ' This runs before interop opens the file. On failure, the text reported is whatever
            ' the helper wrote into sErrorMsg.
            If clsExtended.gf_ValidateExcelFileIsOpen(strExcelPath, sErrorMsg) = False Then
                gclsError.gf_ErrorHandler(sErrorMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                clsExtended.gf_KillExcelProcess(objExcel, objWB)
                gf_ImportRJESetup = False
                Exit Function
            End If

            ' This stops other applications from sending requests to this interop instance while
            ' the import is using it.
            objExcel.IgnoreRemoteRequests = True
            objWB = objExcel.Workbooks.Open(strExcelPath)

            ' Both flags are needed because the template requires both sheets. Names are compared
            ' in lower case, so a sheet named "rje_setup" is accepted.
            For Each objWS In objWB.Worksheets
                If objWS.Name.ToLower = strRJESetupWSName.ToLower Then
                    blnWSRJESetuplExist = True
                End If

                If objWS.Name.ToLower = strRJESetupDetailWSName.ToLower Then
                    blnWSRJESetupDetailExist = True
                End If
            Next

            'Incorrect template format
            If blnWSRJESetuplExist = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(objExcel, objWB)
                gf_ImportRJESetup = False
                Exit Function
            End If

            'Incorrect template format
            If blnWSRJESetupDetailExist = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(objExcel, objWB)
                gf_ImportRJESetup = False
                Exit Function
            End If


            ProgressBar.Increment(4)
            Application.DoEvents()

            ' Last rows are measured while the workbook is still open through interop. They are
            ' used only as the row bound for the data reads below and are then replaced by the
            ' real row counts. The old ErrorList sheet is removed next, and the interop instance
            ' is released before any data is read.
            iRJESetupLastRow = pclsAutomationCOA.gf_FindLastRow(objExcel, objWB, objWS, strRJESetupWSName)

            iRJESetupDetailLastRow = pclsAutomationCOA.gf_FindLastRow(objExcel, objWB, objWS, strRJESetupDetailWSName)

            'Delete Error_Log WS
            pclsAutomationCOA.gf_DeleteErrorWs(objExcel, objWB, objWS, strExcelPath, strErrorWsNme)

            'Dispose objects
            clsExtended.gf_KillExcelProcess(objExcel, objWB)

            ' By this point the interop instance has been released, so the failure paths below
            ' only reset the progress bar; the sheets are read by path through gf_ExcelConnection.
            ProgressBar.Increment(4)
            ' The RJE_Setup read is bounded to column C because the sheet has three expected
            ' columns, A to C. The caption check that follows also renames those columns, and
            ' every later stage reads cells by the new names, so the order cannot change.
            Application.DoEvents()

            'import RJE_Setup
            If pclsAutomationCOA.gf_ExcelConnection(strExcelPath, strRJESetupWSName & "$", DsImportRJESetupFromExcel, iRJESetupLastRow, "C") = True Then
                'Incorrect template format
                If gf_ValidateExcelRJESetupColumnName(DsImportRJESetupFromExcel) = False Then
                    ' A caption mismatch or a sheet with too few columns is reported as an
                    ' incorrect template.
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    gf_ImportRJESetup = False
                    Exit Function
                End If
            Else
                ProgressBar.Value = 0
                gf_ImportRJESetup = False
                Exit Function
            End If

            ProgressBar.Increment(6)
            Application.DoEvents()

            ' The detail sheet is read up to column G because it has seven expected columns, A to
            ' G: code, description, account code, account description and three Y/blank flags.
            If pclsAutomationCOA.gf_ExcelConnection(strExcelPath, strRJESetupDetailWSName & "$", DsImportRJESetupDetailFromExcel, iRJESetupDetailLastRow, "G") = True Then
                'Incorrect template format
                If gf_ValidateExcelRJESetupDetailColumnName(DsImportRJESetupDetailFromExcel) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    gf_ImportRJESetup = False
                    Exit Function
                End If
            Else
                ProgressBar.Value = 0
                gf_ImportRJESetup = False
                Exit Function
            End If

            ProgressBar.Increment(6)
            Application.DoEvents()

            iRJESetupType = 0
            sFinID = ""

            ' The last-row values are replaced with the number of rows actually read, so the zero
            ' checks below catch a sheet that has headers but yields no rows.
            With DsImportRJESetupFromExcel
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        iRJESetupLastRow = .Rows.Count
                    End With
                End If
            End With

            With DsImportRJESetupDetailFromExcel
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        iRJESetupDetailLastRow = .Rows.Count
                    End With
                End If
            End With

            'import RJE_Setup
            If iRJESetupLastRow = 0 Then
                ' The two sheets are checked separately, so the message names the sheet that
                ' produced no rows.
                gclsError.gf_ErrorHandler("No data was found in " & strRJESetupWSName & " worksheet", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportRJESetup = False
                Exit Function
            End If

            'import RJE_Setup_Detail
            If iRJESetupDetailLastRow = 0 Then
                gclsError.gf_ErrorHandler("No data was found in " & strRJESetupDetailWSName & " worksheet", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportRJESetup = False
                Exit Function
            End If


            'validate excel
            ProgressBar.Increment(1)
            ' Format checks for RJE_Setup come first and only add rows to the error list. Both
            ' sheets are checked before the list is inspected, so a single ErrorList can show
            ' format problems from both sheets.
            Application.DoEvents()

            'validate excel RJE_Setup
            Call pf_ImportRJESetupExcelValidation(DsImportRJESetupFromExcel, dtblExcelErrorList, strRJESetupWSName)

            ProgressBar.Increment(12)
            Application.DoEvents()

            'validate excel RJE_Setup_Detail
            Call pf_ImportRJESetupDetailExcelValidation(DsImportRJESetupDetailFromExcel, dtblExcelErrorList, strRJESetupDetailWSName)

            ' Once the detail sheet's format checks have run, any error from either sheet stops
            ' the import before any database lookup runs.
            ProgressBar.Increment(12)
            Application.DoEvents()

            'output error log in excel

            If dtblExcelErrorList.Rows.Count > 0 Then
                'Export Error WorkSheet
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(strExcelPath, dtblExcelErrorList, strErrorWsNme, strRJESetupWSName)
                ' At this point nothing has been written to the database; the only change is the
                ' ErrorList sheet written into the workbook.
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)

                ProgressBar.Value = 0
                gf_ImportRJESetup = False
                Exit Function


            End If

            ProgressBar.Increment(1)
            Application.DoEvents()

            ' Next, the database-aware rules for RJE_Setup run. Each accepted row is appended to
            ' dtblImportRJESetup, with Fin_RJE_Setup_Code filled when the code and description
            ' pair already exists for this group and left empty when it is new. This stage must
            ' run before the detail stage, which checks detail rows against that table.
            dtblExcelErrorList.Rows.Clear()


            'validate RJE_Setup data
            Call gf_ValidatedImportRJESetupExcel(DsImportRJESetupFromExcel, dtblExcelErrorList, strRJESetupWSName, dtblImportRJESetup)

            ' The detail stage then validates each RJE_Setup_Detail row against the accepted
            ' setups and the chart of accounts, and appends the rows that pass to
            ' dtblImportRJESetupDetail.
            ProgressBar.Increment(18)
            Application.DoEvents()

            'validate RJE_Setup_Detail data
            Call gf_ValidatedImportRJESetupDetailExcel(DsImportRJESetupDetailFromExcel, dtblExcelErrorList, strRJESetupDetailWSName, strRJESetupWSName, dtblImportRJESetup, dtblImportRJESetupDetail)

            ' Both database-aware stages have run, so the error list holds problems from either
            ' sheet before the decision to stop.
            ProgressBar.Increment(12)
            Application.DoEvents()


            'output error log in excel

            If dtblExcelErrorList.Rows.Count > 0 Then
                'Export Error WorkSheet
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(strExcelPath, dtblExcelErrorList, strErrorWsNme, strRJESetupWSName)
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportRJESetup = False
                Exit Function

            End If

            dtblExcelErrorList.Rows.Clear()

            ' The cross-sheet stage runs next. It groups accepted detail rows under each accepted
            ' setup and checks the counts of flags, the number of lines and the mix of account
            ' types.
            ProgressBar.Increment(1)
            Application.DoEvents()

            'validate RJE_Setup against RJE_Setup_Detail
            Call gf_ValidatedImpRJESetupDetailExcel(dtblImportRJESetup, dtblImportRJESetupDetail, dtblExcelErrorList, strRJESetupWSName, strRJESetupDetailWSName)
            ProgressBar.Increment(10)
            Application.DoEvents()

            ' Errors from the cross-sheet stage can point at either sheet, because each error row
            ' carries its own worksheet name.
            If dtblExcelErrorList.Rows.Count > 0 Then
                'Export Error WorkSheet
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(strExcelPath, dtblExcelErrorList, strErrorWsNme, strRJESetupWSName)
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportRJESetup = False
                Exit Function

            End If

            dtblExcelErrorList.Rows.Clear()

            ProgressBar.Increment(1)
            Application.DoEvents()

            'check reimport transaction count in excel and database
            If chkAllowReimport.Checked = False Then
                ' Rows whose Fin_RJE_Setup_Code was filled by the database lookup already exist.
                ' Example: one existing setup with two detail lines gives a count of 3, so without
                ' "Overwrite existing records" ticked nothing is imported at all.
                iReimportTranCount = 0

                drarrRJESetup = dtblImportRJESetup.Select("Fin_RJE_Setup_Code <> ''")
                iReimportTranCount += drarrRJESetup.Length

                drarrRJESetupDetail = dtblImportRJESetupDetail.Select("Fin_RJE_Setup_Code <> ''")
                iReimportTranCount += drarrRJESetupDetail.Length

                If iReimportTranCount > 0 Then
                    gclsError.gf_ErrorHandler("Transaction exists. No data was imported. " & vbNewLine & "Please tick ""Overwrite existing records"" to replace existing record ", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_ImportRJESetup = False
                    Exit Function

                End If
            End If

            ProgressBar.Increment(1)
            Application.DoEvents()


            ' The transaction starts only after every check has passed. The audit row and all main
            ' and detail saves share it, and each failure path from here rolls it back.
            clsConnection.gf_BeginTrans()

            'audit trial
            If clsExtended.gf_AuditTrialInsert(sFormName, strExcelPath, "", "", "", "", "", "", "", "", "", "", "", "", "Import", True, "") = False Then
                ' A failed audit insert aborts the whole import, so no setup is saved without its
                ' audit record.
                gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                clsConnection.gf_RollbackTrans()
                gf_ImportRJESetup = False
                Exit Function
            End If

            ProgressBar.Increment(1)
            Application.DoEvents()

            'Save RJE_Setup
            If gf_SaveRJESetupMain(dtblImportRJESetup, dtblImportRJESetupDetail) = False Then
                ' gf_SaveRJESetupMain reports its own exceptions through the error handler; this
                ' path only resets the progress bar and rolls back.
                ProgressBar.Value = 0
                clsConnection.gf_RollbackTrans()
                gf_ImportRJESetup = False
                Exit Function

            End If

            ' Commit happens once, after every setup and its detail lines have been saved, so a
            ' partial import is never committed from this path.
            clsConnection.gf_CommitTrans()
            ProgressBar.Value = 100
            Application.DoEvents()

        Catch ex As Exception
            ' Unexpected exceptions are shown using the exception text, and the interop instance
            ' is released again in case the failure happened while the workbook was still open.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)

            clsExtended.gf_KillExcelProcess(objExcel, objWB)
            gf_ImportRJESetup = False
        End Try
    End Function

    ''' <summary>
    ''' Builds the two accumulation tables. Fin_RJE_Setup_Code holds the database key or an empty
    ''' string for a new setup, and later filters test for exactly ''. RowIndex keeps the zero-based
    ''' sheet row, so cross-sheet errors can point back to the right detail row.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblRJESetup As DataTable, _
                                        ByRef dtblRJESetupDetail As DataTable)
        'dtblRJESetup
        With dtblRJESetup
            .Columns.Add("Fin_RJE_Setup_Code", GetType(System.String))
            .Columns.Add("RJESetupCode", Type.GetType("System.String"))
            .Columns.Add("RJESetupDesc", Type.GetType("System.String"))
            .Columns.Add("AllowMixPLBS", Type.GetType("System.String"))
        End With

        'dtblRJESetupDetail
        With dtblRJESetupDetail
            .Columns.Add("Fin_RJE_Setup_Code", GetType(System.String))
            .Columns.Add("RJESetupCode", Type.GetType("System.String"))
            .Columns.Add("RJESetupDesc", Type.GetType("System.String"))
            .Columns.Add("Fin_COA_Code", Type.GetType("System.String"))
            .Columns.Add("COACode", Type.GetType("System.String"))
            .Columns.Add("COADesc", Type.GetType("System.String"))
            .Columns.Add("DrContraCode", Type.GetType("System.String"))
            .Columns.Add("CrContraCode", Type.GetType("System.String"))
            .Columns.Add("SpecifyBal", Type.GetType("System.String"))
            .Columns.Add("RowIndex", Type.GetType("System.Int32"))
            ' COA_LevelOne_Code and Type are copied from the level-four lookup. Type drives the
            ' type-mixing rule in the cross-sheet stage.
            .Columns.Add("COA_LevelOne_Code", Type.GetType("System.String"))
            .Columns.Add("Type", Type.GetType("System.String"))
        End With

    End Sub

    ''' <summary>
    ''' Checks the RJE_Setup captions and renames matching columns to the names later stages read. A
    ''' sheet with fewer than three columns throws on Columns(2), and the Catch turns that into
    ''' False.
    ''' </summary>
    Private Function gf_ValidateExcelRJESetupColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelRJESetupColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        'first two column standard name
                        If gf_ValidateExcelRJEFirstTwoColumnName(lExcelDataset) = False Then
                            ' The shared first-two-column check runs first, and the method exits
                            ' here, so column 2 is not examined when the code or description
                            ' caption is wrong.
                            gf_ValidateExcelRJESetupColumnName = False
                            Exit Function
                        End If

                        ' Only the caption is lower-cased, so the comparison ignores case, but the
                        ' wording, spacing and punctuation must match this text exactly.
                        If Not .Columns(2).Caption.ToString.ToLower = "allow mix of sopl/sofp codes (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelRJESetupColumnName = False
                        Else
                            .Columns(2).ColumnName = "AllowMixPLBS"
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidateExcelRJESetupColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Column 0 must be captioned "code" and column 1 "description", ignoring case. Both are
    ''' checked even when the first fails, so a matching column is still renamed, and the result is
    ''' False if either caption is wrong.
    ''' </summary>
    Private Function gf_ValidateExcelRJEFirstTwoColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelRJEFirstTwoColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        'validate column name
                        If Not .Columns(0).Caption.ToString.ToLower = "code" Then
                            gf_ValidateExcelRJEFirstTwoColumnName = False
                        Else
                            .Columns(0).ColumnName = "RJESetupCode"
                        End If

                        If Not .Columns(1).Caption.ToString.ToLower = "description" Then
                            gf_ValidateExcelRJEFirstTwoColumnName = False
                        Else
                            .Columns(1).ColumnName = "RJESetupDesc"
                        End If

                    End With
                End If

            End With

        Catch ex As Exception
            gf_ValidateExcelRJEFirstTwoColumnName = False

        End Try
    End Function

    ''' <summary>
    ''' Checks the seven detail captions in fixed positions and maps them to the names used by the
    ''' detail validation and save code. There is no early exit after column 2, so every matching
    ''' column is renamed and any mismatch makes the result False.
    ''' </summary>
    Private Function gf_ValidateExcelRJESetupDetailColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelRJESetupDetailColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If gf_ValidateExcelRJEFirstTwoColumnName(lExcelDataset) = False Then
                            gf_ValidateExcelRJESetupDetailColumnName = False
                            Exit Function
                        End If

                        ' Columns 2 to 6 become COACode, COADesc, DrContraCode, CrContraCode and
                        ' SpecifyBal. gf_BuildImportDataTable and
                        ' gf_ValidatedImportRJESetupDetailExcel read these exact names.
                        If Not .Columns(2).Caption.ToString.ToLower = "account code" Then
                            gf_ValidateExcelRJESetupDetailColumnName = False
                        Else
                            .Columns(2).ColumnName = "COACode"
                        End If


                        If Not .Columns(3).Caption.ToString.ToLower = "account description" Then
                            gf_ValidateExcelRJESetupDetailColumnName = False
                        Else
                            .Columns(3).ColumnName = "COADesc"
                        End If

                        If Not .Columns(4).Caption.ToString.ToLower = "dr contra code (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelRJESetupDetailColumnName = False
                        Else
                            .Columns(4).ColumnName = "DrContraCode"
                        End If

                        If Not .Columns(5).Caption.ToString.ToLower = "cr contra code (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelRJESetupDetailColumnName = False
                        Else
                            .Columns(5).ColumnName = "CrContraCode"
                        End If

                        If Not .Columns(6).Caption.ToString.ToLower = "specified bal (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelRJESetupDetailColumnName = False
                        Else
                            .Columns(6).ColumnName = "SpecifyBal"
                        End If

                    End With
                End If

            End With
        Catch ex As Exception
            gf_ValidateExcelRJESetupDetailColumnName = False
        End Try
    End Function
#Region "Validating Import Excel-MultipleSheets"

    ''' <summary>
    ''' Runs the format checks on each RJE_Setup row and records every problem in tblErrorLog. The
    ''' row number passed is the zero-based DataTable index plus one. AllowMixPLBS is checked only
    ''' when the code and description are valid, so a row with a bad code does not also report its
    ''' flag.
    ''' </summary>
    Private Function pf_ImportRJESetupExcelValidation(ByRef lExcelDataset As DataSet, _
                                                               ByRef tblErrorLog As DataTable, _
                                                               ByRef sOriWsName As String) As Boolean
        Try
            pf_ImportRJESetupExcelValidation = True
            Dim blnRowValidated As Boolean

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        'check required field blank
                        If .Rows.Count > 0 Then
                            ' Every row is checked, so one pass lists all format problems in the
                            ' sheet rather than stopping at the first.
                            For i As Integer = 0 To .Rows.Count - 1
                                blnRowValidated = True

                                'check first two columns
                                If Not pf_ImportRJEFirstTwoColExcelValidation(lExcelDataset, i, tblErrorLog, sOriWsName) Then
                                    pf_ImportRJESetupExcelValidation = False
                                    blnRowValidated = False
                                End If

                                If blnRowValidated = True Then
                                    'AllowMixPLBS
                                    If Not clsExtended.IsDBStrNull(.Rows(i)("AllowMixPLBS")) = "" Then
                                        ' Only blank or "y" in either case is accepted. For
                                        ' example, "Yes" lower-cases to "yes", which is not "y",
                                        ' so column C is flagged.
                                        If Not clsExtended.IsDBStrNull(.Rows(i)("AllowMixPLBS")).ToLower = "y" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", i + 1, sOriWsName, 50, "")
                                            pf_ImportRJESetupExcelValidation = False
                                            blnRowValidated = False
                                        End If
                                    End If

                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            pf_ImportRJESetupExcelValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the code and description of the row at iRowIndex; both sheets use these rules. The
    ''' code must be non-blank, at most 8 characters after trimming, and free of spaces. The
    ''' description must be non-blank, at most 100 characters after trimming, and must not end with
    ''' a space.
    ''' </summary>
    Private Function pf_ImportRJEFirstTwoColExcelValidation(ByRef lExcelDataset As DataSet, _
                                                         ByRef iRowIndex As Integer, _
                                                         ByRef tblErrorLog As DataTable, _
                                                         ByRef sOriWsName As String) As Boolean
        Try
            pf_ImportRJEFirstTwoColExcelValidation = True
            Dim sTemp As String
            Dim sImportStatusVal As String

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        'check required field blank
                        If .Rows.Count > 0 Then
                            'code
                            If Trim(clsExtended.IsDBStrNull(.Rows(iRowIndex)("RJESetupCode"))).Length = 0 Then
                                ' A blank code is reported and the remaining code checks are
                                ' skipped by the next condition, so one blank cell gives one
                                ' error.
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRowIndex + 1, sOriWsName, 0, "RJE Setup Code")
                                pf_ImportRJEFirstTwoColExcelValidation = False
                            End If

                            If Not Trim(clsExtended.IsDBStrNull(.Rows(iRowIndex)("RJESetupCode"))) = "" Then
                                ' Length is measured after trimming. "ABCDEFGHI" has 9 characters
                                ' and fails, while "ABCDEFGH " passes this length check but is
                                ' caught by the space check below.
                                If Trim(clsExtended.IsDBStrNull(.Rows(iRowIndex)("RJESetupCode"))).Length > 8 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRowIndex + 1, sOriWsName, 1, "8")
                                    pf_ImportRJEFirstTwoColExcelValidation = False
                                End If

                                ' The untrimmed cell text is used here, so leading and trailing
                                ' spaces count as well as inner ones; "AB 12" and " AB12" are both
                                ' rejected.
                                sTemp = .Rows(iRowIndex)("RJESetupCode").ToString
                                If sTemp.Contains(" ") Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRowIndex + 1, sOriWsName, 16, clsError.resourcesError.GetString("CodeWithSpace"))
                                    pf_ImportRJEFirstTwoColExcelValidation = False
                                End If

                            End If

                            'description
                            If Trim(clsExtended.IsDBStrNull(.Rows(iRowIndex)("RJESetupDesc"))).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowIndex + 1, sOriWsName, 0, "RJE Setup Description")
                                pf_ImportRJEFirstTwoColExcelValidation = False
                            End If

                            If Not Trim(clsExtended.IsDBStrNull(.Rows(iRowIndex)("RJESetupDesc"))) = "" Then

                                ' Example: a description of 101 characters after trimming is
                                ' reported on column B with "100" as the message argument.
                                If Trim(clsExtended.IsDBStrNull(.Rows(iRowIndex)("RJESetupDesc"))).Length > 100 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowIndex + 1, sOriWsName, 1, "100")
                                    pf_ImportRJEFirstTwoColExcelValidation = False
                                End If

                                sImportStatusVal = Trim(.Rows(iRowIndex)("RJESetupDesc").ToString)
                                sImportStatusVal = sImportStatusVal.Substring(0, 1)
                                If sImportStatusVal = " " Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowIndex + 1, sOriWsName, 2, "RJE Setup Description")
                                    pf_ImportRJEFirstTwoColExcelValidation = False
                                End If

                                ' This check uses the untrimmed text, so a description such as
                                ' "Rent " with a trailing space is reported on column B.
                                sImportStatusVal = .Rows(iRowIndex)("RJESetupDesc").ToString
                                sImportStatusVal = sImportStatusVal.Substring(sImportStatusVal.Length - 1, 1)
                                If sImportStatusVal = " " Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowIndex + 1, sOriWsName, 43, "RJE Setup Description")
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
    ''' Runs the format checks on each RJE_Setup_Detail row. The code, description, account code and
    ''' account description checks all run, so one row can report up to four columns together. The
    ''' three Y/blank flags are examined only when those pass, and one at a time in order, so a row
    ''' reports at most one flag error.
    ''' </summary>
    Private Function pf_ImportRJESetupDetailExcelValidation(ByRef lExcelDataset As DataSet, _
                                                               ByRef tblErrorLog As DataTable, _
                                                               ByRef sOriWsName As String) As Boolean
        Try
            pf_ImportRJESetupDetailExcelValidation = True
            Dim blnRowValidated As Boolean

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        'check required field blank
                        If .Rows.Count > 0 Then
                            For i As Integer = 0 To .Rows.Count - 1
                                blnRowValidated = True

                                'check first two columns
                                If Not pf_ImportRJEFirstTwoColExcelValidation(lExcelDataset, i, tblErrorLog, sOriWsName) Then
                                    pf_ImportRJESetupDetailExcelValidation = False
                                    blnRowValidated = False
                                End If

                                'COACode
                                If Trim(clsExtended.IsDBStrNull(.Rows(i)("COACode"))).Length = 0 Then
                                    ' Account code and description only need to be non-blank here;
                                    ' whether they name a real account is checked later against
                                    ' the database.
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", i + 1, sOriWsName, 0, "Account Code")
                                    pf_ImportRJESetupDetailExcelValidation = False
                                    blnRowValidated = False
                                End If

                                'COADesc
                                If Trim(clsExtended.IsDBStrNull(.Rows(i)("COADesc"))).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", i + 1, sOriWsName, 0, "Account Description")
                                    pf_ImportRJESetupDetailExcelValidation = False
                                    blnRowValidated = False
                                End If

                                If blnRowValidated = True Then

                                    'DrContraCode
                                    If Not clsExtended.IsDBStrNull(.Rows(i)("DrContraCode")) = "" Then
                                        ' Flags accept blank or "y" in either case. Stopping after
                                        ' the first bad flag means a row with Dr "x" and Cr "z"
                                        ' reports only column E until Dr is fixed.
                                        If Not clsExtended.IsDBStrNull(.Rows(i)("DrContraCode")).ToLower = "y" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", i + 1, sOriWsName, 50, "")
                                            pf_ImportRJESetupDetailExcelValidation = False
                                            blnRowValidated = False
                                        End If
                                    End If

                                    'CrContraCode
                                    If blnRowValidated = True Then
                                        If Not clsExtended.IsDBStrNull(.Rows(i)("CrContraCode")) = "" Then
                                            If Not clsExtended.IsDBStrNull(.Rows(i)("CrContraCode")).ToLower = "y" Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", i + 1, sOriWsName, 50, "")
                                                pf_ImportRJESetupDetailExcelValidation = False
                                                blnRowValidated = False
                                            End If
                                        End If
                                    End If

                                    'SpecifyBal
                                    If blnRowValidated = True Then
                                        If Not clsExtended.IsDBStrNull(.Rows(i)("SpecifyBal")) = "" Then
                                            If Not clsExtended.IsDBStrNull(.Rows(i)("SpecifyBal")).ToLower = "y" Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", i + 1, sOriWsName, 50, "")
                                                pf_ImportRJESetupDetailExcelValidation = False
                                                blnRowValidated = False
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
            pf_ImportRJESetupDetailExcelValidation = False
        End Try

    End Function
#End Region

#Region "Validated Import Excel Data - RJE_Setup"

    ''' <summary>
    ''' Turns each RJE_Setup row into a row of dtblRJESetup, or an error. Rows are appended only
    ''' after passing, so the duplicate checks in the shared routine compare each row only with
    ''' earlier accepted rows: the first occurrence is kept and later ones are flagged.
    ''' </summary>
    Private Function gf_ValidatedImportRJESetupExcel(ByRef lExcelDataset As DataSet, _
                                                     ByRef tblErrorLog As DataTable, _
                                                     ByRef sOriWsName As String, _
                                                     ByRef dtblRJESetup As DataTable) As Boolean
        Try
            gf_ValidatedImportRJESetupExcel = True
            Dim i As Integer
            Dim blnContinue As Boolean
            Dim sFin_RJE_Setup_Code As String
            Dim sAllowMixPLBS As String
            Dim drnewrow As DataRow

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                blnContinue = True

                                ' Resetting the key per row matters, because the lookup only
                                ' assigns it when a match is found, and a stale key would turn a
                                ' new setup into an update.
                                sFin_RJE_Setup_Code = ""
                                sAllowMixPLBS = ""

                                ' True is passed so that an exact repeat of a code and description
                                ' pair inside this sheet is rejected; each setup may appear only
                                ' once on RJE_Setup.
                                If gf_ValidatedImportRJESetupExcelCommon(lExcelDataset, i, blnContinue, sFin_RJE_Setup_Code, tblErrorLog, sOriWsName, dtblRJESetup, True) = False Then
                                    gf_ValidatedImportRJESetupExcel = False
                                End If

                                If blnContinue = True Then
                                    'AllowMixPLBS
                                    If Not clsExtended.IsDBStrNull(.Rows(i)("AllowMixPLBS")) = "" Then
                                        ' Format checks already limited this cell to blank or "y",
                                        ' so any non-blank value means "Yes". The save step turns
                                        ' "Yes" into bit 1.
                                        sAllowMixPLBS = "Yes"
                                    Else
                                        sAllowMixPLBS = "No"
                                    End If
                                End If

                                If blnContinue = True Then
                                    'Add row
                                    drnewrow = dtblRJESetup.NewRow()
                                    drnewrow.Item("Fin_RJE_Setup_Code") = sFin_RJE_Setup_Code
                                    drnewrow.Item("RJESetupCode") = Trim(.Rows(i)("RJESetupCode"))
                                    drnewrow.Item("RJESetupDesc") = Trim(.Rows(i)("RJESetupDesc"))
                                    drnewrow.Item("AllowMixPLBS") = sAllowMixPLBS
                                    dtblRJESetup.Rows.Add(drnewrow)
                                End If

                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportRJESetupExcel = False
        End Try
    End Function

    ''' <summary>
    ''' The shared duplicate rules for both sheets, applied to the row at iRowIndex against
    ''' dtblRJESetup, which is the detail table when called from the detail stage. An exact database
    ''' match fills sFin_RJE_Setup_Code and skips the four new-record checks. A new pair is rejected
    ''' when the database has the code with another description (12) or the description with another
    ''' code (13), or when accepted rows hold the same clash (14, 15). An exact repeat is rejected
    ''' only when blnAllowOneSetupRecordRowOnly is set (5). Each check runs only while blnContinue
    ''' is still True.
    ''' </summary>
    Private Function gf_ValidatedImportRJESetupExcelCommon(ByRef lExcelDataset As DataSet, _
                                              ByRef iRowIndex As Integer, _
                                              ByRef blnContinue As Boolean, _
                                              ByRef sFin_RJE_Setup_Code As String, _
                                              ByRef tblErrorLog As DataTable, _
                                              ByRef sOriWsName As String, _
                                              ByRef dtblRJESetup As DataTable, _
                                              ByRef blnAllowOneSetupRecordRowOnly As Boolean) As Boolean

        Dim drarr() As DataRow
        Dim strCode As String
        Dim strDescription As String

        Dim sCode As String
        Dim sDesc As String

        Try
            gf_ValidatedImportRJESetupExcelCommon = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Trim is applied straight to the cells; the format stage has already
                            ' guaranteed that both are non-blank whenever this stage runs. Only
                            ' the output key is used, not the return value.
                            gf_ValidatedRJESetupCode(Trim(.Rows(iRowIndex)("RJESetupCode")), Trim(.Rows(iRowIndex)("RJESetupDesc")), sFin_RJE_Setup_Code)
                            If sFin_RJE_Setup_Code = "" Then
                                If gf_ValidatedRJESetupCodeDuplicated(Trim(.Rows(iRowIndex)("RJESetupCode")), Trim(.Rows(iRowIndex)("RJESetupDesc"))) = True Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRowIndex + 1, sOriWsName, 12, "RJE Setup")
                                    gf_ValidatedImportRJESetupExcelCommon = False
                                    blnContinue = False
                                End If
                            End If


                            If blnContinue = True Then
                                If sFin_RJE_Setup_Code = "" Then
                                    If gf_ValidatedRJESetupCodeDescDuplicated(Trim(.Rows(iRowIndex)("RJESetupCode")), Trim(.Rows(iRowIndex)("RJESetupDesc"))) = True Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowIndex + 1, sOriWsName, 13, "RJE Setup")
                                        gf_ValidatedImportRJESetupExcelCommon = False
                                        blnContinue = False
                                    End If
                                End If

                            End If

                            If blnContinue = True Then
                                'validate duplicated code in excel
                                If sFin_RJE_Setup_Code = "" Then
                                    If dtblRJESetup.Rows.Count > 0 Then
                                        sCode = Trim(.Rows(iRowIndex)("RJESetupCode"))
                                        ' Quotes are doubled because the values are placed inside
                                        ' DataTable.Select string literals. For example, O'Brien
                                        ' becomes O''Brien.
                                        sCode = sCode.Replace("'", "''")
                                        sDesc = Trim(.Rows(iRowIndex)("RJESetupDesc"))
                                        sDesc = sDesc.Replace("'", "''")
                                        ' Example: with ("R1","Rent") already accepted, a new row
                                        ' ("R1","Rental") matches this filter and is reported on
                                        ' column A with message 14.
                                        drarr = dtblRJESetup.Select("RJESetupCode = '" & sCode & "' AND RJESetupDesc <> '" & sDesc & "'")
                                        If drarr.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRowIndex + 1, sOriWsName, 14, "RJE Setup")
                                            gf_ValidatedImportRJESetupExcelCommon = False
                                            blnContinue = False
                                        End If
                                    End If
                                End If
                            End If

                            If blnContinue = True Then
                                'validate duplicated description in excel
                                If sFin_RJE_Setup_Code = "" Then
                                    If dtblRJESetup.Rows.Count > 0 Then
                                        strCode = Trim(.Rows(iRowIndex)("RJESetupCode"))
                                        strCode = strCode.Replace("'", "''")
                                        strDescription = Trim(.Rows(iRowIndex)("RJESetupDesc"))
                                        strDescription = strDescription.Replace("'", "''")
                                        ' Example: with ("R1","Rent") already accepted, a new row
                                        ' ("R2","Rent") matches this filter and is reported on
                                        ' column B with message 15.
                                        drarr = dtblRJESetup.Select("RJESetupCode <> '" & strCode & "' AND RJESetupDesc = '" & strDescription & "'")
                                        If drarr.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowIndex + 1, sOriWsName, 15, "RJE Setup")
                                            gf_ValidatedImportRJESetupExcelCommon = False
                                            blnContinue = False
                                        End If
                                    End If
                                End If
                            End If

                            'validate duplicated code and description in excel
                            If blnAllowOneSetupRecordRowOnly = True Then
                                ' Unlike the two checks above, this one also runs for pairs that
                                ' already exist in the database, so a setup repeated on RJE_Setup
                                ' is rejected whether it is new or existing. The detail stage
                                ' passes False, because one setup has many detail lines.
                                If blnContinue = True Then
                                    If dtblRJESetup.Rows.Count > 0 Then
                                        sCode = Trim(.Rows(iRowIndex)("RJESetupCode"))
                                        sCode = sCode.Replace("'", "''")
                                        sDesc = Trim(.Rows(iRowIndex)("RJESetupDesc"))
                                        sDesc = sDesc.Replace("'", "''")
                                        drarr = dtblRJESetup.Select("RJESetupCode = '" & sCode & "' AND RJESetupDesc = '" & sDesc & "'")
                                        If drarr.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRowIndex + 1, sOriWsName, 5, "RJE Setup Code")
                                            gf_ValidatedImportRJESetupExcelCommon = False
                                            blnContinue = False
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportRJESetupExcelCommon = False
        End Try
    End Function

#End Region

#Region "Validated Import Excel Data - RJE_Setup_Detail"

    ''' <summary>
    ''' Validates each RJE_Setup_Detail row in order. The row must belong to an accepted RJE_Setup
    ''' pair and pass the shared duplicate rules. Its account must resolve to a Fin_COA_Code, must
    ''' not repeat within the same setup, and may have at most one Y flag. SpecifyBal is refused for
    ''' accounts whose level-one code sorts above "50". Passing rows are appended to
    ''' dtblRJESetupDetail with their sheet index.
    ''' </summary>
    Private Function gf_ValidatedImportRJESetupDetailExcel(ByRef lExcelDataset As DataSet, _
                                                            ByRef tblErrorLog As DataTable, _
                                                            ByRef sOriWsName As String, _
                                                           ByRef strRJESetupWSName As String, _
                                                            ByRef dtblRJESetup As DataTable, ByRef dtblRJESetupDetail As DataTable) As Boolean
        Try
            gf_ValidatedImportRJESetupDetailExcel = True
            Dim i As Integer
            Dim blnContinue As Boolean
            Dim sFin_RJE_Setup_Code As String
            Dim sFin_COA_Code As String
            Dim sDrContraCode As String
            Dim sCrContraCode As String
            Dim sSpecifyBal As String
            Dim iValidateCount As Integer
            Dim drnewrow As DataRow

            Dim sErrMsg As String

            Dim strRJESetupCode_ As String
            Dim strRJESetupDesc_ As String
            Dim drarr As DataRow()

            Dim dsLevel4 As DataSet
            Dim sCOA_LevelOne_Code As String
            Dim sType As String

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                blnContinue = True

                                ' All per-row outputs are reset, because the lookups only assign
                                ' on success, and values from the previous row must not leak into
                                ' this one.
                                sFin_RJE_Setup_Code = ""
                                sFin_COA_Code = ""
                                sDrContraCode = ""
                                sCrContraCode = ""
                                sSpecifyBal = ""
                                sCOA_LevelOne_Code = ""
                                sType = ""

                                'validate whether belong to master file
                                If dtblRJESetup.Rows.Count > 0 Then
                                    ' If every main row was rejected, dtblRJESetup is empty and
                                    ' this membership check is skipped. The import still stops,
                                    ' because each rejection was already logged to the same error
                                    ' list.
                                    strRJESetupCode_ = Trim(.Rows(i)("RJESetupCode"))
                                    strRJESetupCode_ = strRJESetupCode_.Replace("'", "''")
                                    strRJESetupDesc_ = Trim(.Rows(i)("RJESetupDesc"))
                                    strRJESetupDesc_ = strRJESetupDesc_.Replace("'", "''")
                                    drarr = dtblRJESetup.Select("RJESetupCode = '" & strRJESetupCode_ & "' AND RJESetupDesc = '" & strRJESetupDesc_ & "'")
                                    If drarr.Length = 0 Then
                                        gf_ValidatedImportRJESetupDetailExcel = False
                                        blnContinue = False

                                        ' Both code and description are flagged with the same
                                        ' text, because the mismatch may lie in either column.
                                        sErrMsg = "This RJE setup was not found in """ & strRJESetupWSName & """ worksheet"

                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", i + 1, sOriWsName, 16, sErrMsg)
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", i + 1, sOriWsName, 16, sErrMsg)
                                    End If
                                End If

                                'validate duplicated code and description in excel 
                                If blnContinue = True Then
                                    ' The detail table is passed here, so the in-sheet clash
                                    ' checks compare against earlier accepted detail rows, and
                                    ' repeating a pair across lines is allowed.
                                    If gf_ValidatedImportRJESetupExcelCommon(lExcelDataset, i, blnContinue, sFin_RJE_Setup_Code, tblErrorLog, sOriWsName, dtblRJESetupDetail, False) = False Then
                                        gf_ValidatedImportRJESetupDetailExcel = False
                                        blnContinue = False
                                    End If
                                End If

                                'validate Level4 valid or not
                                If blnContinue = True Then
                                    ' The account must match both its COA_Code and its level-four
                                    ' description exactly. On success, sFin_COA_Code receives the
                                    ' key used by the duplicate check below and by the save.
                                    If gf_ValidatedCOA(Trim(.Rows(i)("COACode")), Trim(.Rows(i)("COADesc")), sFin_COA_Code) = False Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", i + 1, sOriWsName, 56, "")
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", i + 1, sOriWsName, 56, "")
                                        gf_ValidatedImportRJESetupDetailExcel = False
                                        blnContinue = False
                                    End If
                                End If

                                'code and description validate duplicated in excel in set up detail
                                If blnContinue = True Then
                                    If dtblRJESetupDetail.Rows.Count > 0 Then

                                        strRJESetupCode_ = Trim(.Rows(i)("RJESetupCode"))
                                        strRJESetupCode_ = strRJESetupCode_.Replace("'", "''")
                                        strRJESetupDesc_ = Trim(.Rows(i)("RJESetupDesc"))
                                        strRJESetupDesc_ = strRJESetupDesc_.Replace("'", "''")

                                        ' The key is the setup pair plus the resolved account. Two
                                        ' lines of the same setup that name the same account are
                                        ' rejected on the second one, on column C.
                                        drarr = dtblRJESetupDetail.Select("RJESetupCode = '" & strRJESetupCode_ & "' AND RJESetupDesc = '" & strRJESetupDesc_ & "' AND Fin_COA_Code = '" & sFin_COA_Code & "'")
                                        If drarr.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", i + 1, sOriWsName, 57, "")
                                            gf_ValidatedImportRJESetupDetailExcel = False
                                            blnContinue = False
                                        End If
                                    End If
                                End If

                                'drcontracode
                                If blnContinue = True Then
                                    ' The format stage has already narrowed each flag to blank or
                                    ' "y", so any non-blank value becomes "Yes". These strings are
                                    ' what the cross-sheet stage and the save compare against.
                                    If Not clsExtended.IsDBStrNull(.Rows(i)("DrContraCode")) = "" Then
                                        sDrContraCode = "Yes"
                                    Else
                                        sDrContraCode = "No"
                                    End If
                                End If

                                'crcontracode
                                If blnContinue = True Then
                                    If Not clsExtended.IsDBStrNull(.Rows(i)("CrContraCode")) = "" Then
                                        sCrContraCode = "Yes"
                                    Else
                                        sCrContraCode = "No"
                                    End If
                                End If

                                'Specify bal
                                If blnContinue = True Then
                                    If Not clsExtended.IsDBStrNull(.Rows(i)("SpecifyBal")) = "" Then
                                        sSpecifyBal = "Yes"
                                    Else
                                        sSpecifyBal = "No"
                                    End If
                                End If

                                ' A line may carry at most one of the three flags. Example: Dr "Y"
                                ' and SpecifyBal "Y" give a count of 2, so columns E and G are
                                ' both flagged and the line is dropped.
                                iValidateCount = 0

                                If blnContinue = True Then
                                    If sDrContraCode = "Yes" Then
                                        iValidateCount += 1
                                    End If

                                    If sCrContraCode = "Yes" Then
                                        iValidateCount += 1
                                    End If

                                    If sSpecifyBal = "Yes" Then
                                        iValidateCount += 1
                                    End If

                                    If iValidateCount > 1 Then
                                        If sDrContraCode = "Yes" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", i + 1, sOriWsName, 6, "RLETranxCOA41SettingOnly")
                                            gf_ValidatedImportRJESetupDetailExcel = False
                                            blnContinue = False
                                        End If

                                        If sCrContraCode = "Yes" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", i + 1, sOriWsName, 6, "RLETranxCOA41SettingOnly")
                                            gf_ValidatedImportRJESetupDetailExcel = False
                                            blnContinue = False
                                        End If

                                        If sSpecifyBal = "Yes" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", i + 1, sOriWsName, 6, "RLETranxCOA41SettingOnly")
                                            gf_ValidatedImportRJESetupDetailExcel = False
                                            blnContinue = False
                                        End If

                                        blnContinue = False
                                    End If
                                End If

                                ' Cleared again so that a row rejected above never carries a
                                ' level-one code or type from a previous row into later checks.
                                sCOA_LevelOne_Code = ""
                                sType = ""

                                If blnContinue = True Then
                                    dsLevel4 = New DataSet
                                    ' If the lookup returns no rows, both values stay "", and ""
                                    ' does not sort above "50", so SpecifyBal is then allowed.
                                    dsLevel4 = pclsCOA_LevelFour.gf_RetrieveRecord(sFin_COA_Code, "LevelOne")
                                    If dsLevel4.Tables.Count > 0 Then
                                        If dsLevel4.Tables(0).Rows.Count > 0 Then
                                            sCOA_LevelOne_Code = dsLevel4.Tables(0).Rows(0).Item("COA_LevelOne_Code")
                                            sType = dsLevel4.Tables(0).Rows(0).Item("Type")
                                        End If
                                    End If
                                End If

                                If blnContinue = True Then
                                    ' This is a string comparison. For example, "60" > "50" is
                                    ' True, so a line with SpecifyBal "Yes" under such an account
                                    ' is rejected on column G.
                                    If sCOA_LevelOne_Code > "50" Then
                                        If sSpecifyBal = "Yes" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", i + 1, sOriWsName, 6, "RJEAccCodeSpecifyBalNotAllow")
                                            gf_ValidatedImportRJESetupDetailExcel = False
                                            blnContinue = False
                                        End If
                                    End If
                                End If


                                If blnContinue = True Then
                                    drnewrow = dtblRJESetupDetail.NewRow()

                                    drnewrow.Item("Fin_RJE_Setup_Code") = sFin_RJE_Setup_Code
                                    drnewrow.Item("RJESetupCode") = Trim(.Rows(i)("RJESetupCode"))
                                    drnewrow.Item("RJESetupDesc") = Trim(.Rows(i)("RJESetupDesc"))
                                    drnewrow.Item("Fin_COA_Code") = sFin_COA_Code
                                    drnewrow.Item("COACode") = Trim(.Rows(i)("COACode"))
                                    drnewrow.Item("COADesc") = Trim(.Rows(i)("COADesc"))
                                    drnewrow.Item("DrContraCode") = sDrContraCode
                                    drnewrow.Item("CrContraCode") = sCrContraCode
                                    drnewrow.Item("SpecifyBal") = sSpecifyBal
                                    ' The zero-based sheet index is stored, so the cross-sheet
                                    ' stage can report against this exact line by adding one, the
                                    ' same numbering the earlier stages use.
                                    drnewrow.Item("RowIndex") = i
                                    drnewrow.Item("COA_LevelOne_Code") = sCOA_LevelOne_Code
                                    drnewrow.Item("Type") = sType

                                    dtblRJESetupDetail.Rows.Add(drnewrow)
                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportRJESetupDetailExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Checks each accepted setup against its accepted detail lines. This stage only runs when the
    ''' earlier stages logged nothing, so every sheet row was accepted, and i + 1 matches the
    ''' numbering the earlier stages used for RJE_Setup. Failures are: no lines (58), more than one
    ''' Dr, Cr or SpecifyBal line (59, on each offending detail row), no Dr or Cr line (60), mixed
    ''' Type values when mixing is not allowed (61), and fewer than two lines (62).
    ''' </summary>
    Private Function gf_ValidatedImpRJESetupDetailExcel(ByRef dtblRJESetup As DataTable, _
                                                         ByRef dtblRJESetupDetail As DataTable, _
                                                          ByRef tblErrorLog As DataTable, _
                                                        ByRef strRJESetupWSName As String, _
                                                        ByRef strRJESetupDetailWSName As String) As Boolean
        Try
            gf_ValidatedImpRJESetupDetailExcel = True
            Dim i As Integer
            Dim blnContinue As Boolean
            Dim iCount As Integer
            Dim dtblError As DataTable
            Dim drarr As DataRow()
            Dim drarrError() As DataRow

            Dim sRJESetupCode As String
            Dim sCode As String
            Dim sDesc As String

            Dim iCOACountDr As Integer
            Dim iCOACountCr As Integer
            Dim iCOACountBal As Integer
            Dim iRowIndex As Integer
            Dim iRowIndex2 As Integer
            Dim iRowIndexBal As Integer
            Dim sType As String
            Dim drErrorType As DataRow

            ' Used as a set of distinct Type values for one setup at a time; it is cleared before
            ' each setup's lines are collected.
            dtblError = New DataTable
            dtblError.Columns.Add("Type", GetType(System.String))

            With dtblRJESetup
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        blnContinue = True

                        sCode = ""
                        sDesc = ""
                        sRJESetupCode = ""
                        iCount = 0
                        iCOACountDr = 0
                        iCOACountCr = 0
                        iCOACountBal = 0

                        sCode = .Rows(i)("RJESetupCode")
                        sDesc = .Rows(i)("RJESetupDesc")
                        ' sRJESetupCode actually holds this setup's AllowMixPLBS text, "Yes" or
                        ' "No", and is used later by the type-mixing rule.
                        sRJESetupCode = .Rows(i)("AllowMixPLBS")

                        If dtblRJESetupDetail.Rows.Count > 0 Then
                            sCode = Trim(.Rows(i)("RJESetupCode"))
                            sCode = sCode.Replace("'", "''")
                            sDesc = Trim(.Rows(i)("RJESetupDesc"))
                            sDesc = sDesc.Replace("'", "''")
                            ' Detail rows are linked to their setup by matching both code and
                            ' description, the same key the detail stage used to accept them.
                            drarr = dtblRJESetupDetail.Select("RJESetupCode = '" & sCode & "' AND RJESetupDesc = '" & sDesc & "'")
                            If drarr.Length > 0 Then
                                iCount = 0
                                iCOACountDr = 0
                                iCOACountCr = 0
                                iCOACountBal = 0

                                'Loop drarr() to get Dr contra count , Cr Contra count and Balance Y count
                                For w As Integer = 0 To drarr.Length - 1
                                    ' The flags were set to "Yes" or "No" by the detail stage, so
                                    ' counting "Yes" gives how many lines of this setup carry each
                                    ' flag.
                                    If drarr(w).Item("DrContraCode") = "Yes" Then
                                        iCOACountDr += 1
                                    End If

                                    If drarr(w).Item("CrContraCode") = "Yes" Then
                                        iCOACountCr += 1
                                    End If

                                    If drarr(w).Item("SpecifyBal") = "Yes" Then
                                        iCOACountBal += 1
                                    End If
                                Next

                                ' Example: if two lines of one setup have Dr "Y", both lines are
                                ' reported on column E of the detail sheet, using their stored
                                ' RowIndex plus one.
                                If iCOACountDr > 1 Then
                                    'error => exceed "RJETranxCOA41DrContra" account code
                                    For ii As Integer = 0 To drarr.Length - 1
                                        If drarr(ii).Item("DrContraCode") = "Yes" Then
                                            iRowIndex = drarr(ii).Item("RowIndex")
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", iRowIndex + 1, strRJESetupDetailWSName, 59, "RJETranxCOA41DrContra")
                                            gf_ValidatedImpRJESetupDetailExcel = False
                                        End If
                                    Next
                                    blnContinue = False
                                End If

                                If iCOACountCr > 1 Then
                                    'error => exceed "RJETranxCOA41CrContra" account code
                                    For ii As Integer = 0 To drarr.Length - 1
                                        If drarr(ii).Item("CrContraCode") = "Yes" Then
                                            iRowIndex2 = drarr(ii).Item("RowIndex")
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", iRowIndex2 + 1, strRJESetupDetailWSName, 59, "RJETranxCOA41CrContra")
                                            gf_ValidatedImpRJESetupDetailExcel = False
                                        End If
                                    Next
                                    blnContinue = False
                                End If

                                If iCOACountBal > 1 Then
                                    'error => exceed "RJETranxCOA41Bal" account code
                                    For ii As Integer = 0 To drarr.Length - 1
                                        If drarr(ii).Item("SpecifyBal") = "Yes" Then
                                            iRowIndexBal = drarr(ii).Item("RowIndex")
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", iRowIndexBal + 1, strRJESetupDetailWSName, 59, "RJETranxCOA41Bal")
                                            gf_ValidatedImpRJESetupDetailExcel = False
                                        End If
                                    Next
                                    blnContinue = False
                                End If

                                iCount = 0
                                ' Dr and Cr are added together: a setup needs at least one contra
                                ' line of either kind, while SpecifyBal does not count toward
                                ' that.
                                iCount = iCOACountDr + iCOACountCr

                                'validate must have at least one contra code (dr or cr)
                                If blnContinue = True Then
                                    If iCount = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", i + 1, strRJESetupWSName, 60, strRJESetupDetailWSName)
                                        gf_ValidatedImpRJESetupDetailExcel = False
                                        blnContinue = False
                                    End If
                                End If

                                'validate cannot have different types in RJE_Setup_Detail unless mixing is allowed
                                iCount = 0
                                ' Example: line types "X", "X" and "Y" leave two distinct rows in
                                ' dtblError, which is an error unless AllowMixPLBS is "Yes".
                                dtblError.Rows.Clear()
                                For ii As Integer = 0 To drarr.Length - 1
                                    sType = drarr(ii).Item("Type")
                                    drarrError = dtblError.Select("Type = '" & sType & "'")
                                    If drarrError.Length = 0 Then
                                        drErrorType = dtblError.NewRow
                                        drErrorType.Item("Type") = sType
                                        dtblError.Rows.Add(drErrorType)
                                    End If
                                Next

                                iCount = dtblError.Rows.Count

                                If blnContinue = True Then
                                    If iCount > 1 Then
                                        ' The error goes on column C of RJE_Setup, the
                                        ' AllowMixPLBS column, because setting that flag is what
                                        ' would allow the mix.
                                        If sRJESetupCode = "No" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", i + 1, strRJESetupWSName, 61, strRJESetupDetailWSName)
                                            gf_ValidatedImpRJESetupDetailExcel = False
                                            blnContinue = False
                                        End If
                                    End If
                                End If

                                'validate cannot less than 2 records in RJE_Setup_Detail
                                iCount = 0
                                iCount = drarr.Length

                                If blnContinue = True Then
                                    ' A setup with a single detail line fails here with message
                                    ' 62, even when that line is a valid contra line.
                                    If iCount < 2 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", i + 1, strRJESetupWSName, 62, strRJESetupDetailWSName)
                                        gf_ValidatedImpRJESetupDetailExcel = False
                                        blnContinue = False
                                    End If

                                End If

                            Else
                                ' A setup with no accepted detail lines at all is reported on
                                ' RJE_Setup column A, naming the detail sheet in the message.
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", i + 1, strRJESetupWSName, 58, strRJESetupDetailWSName)
                                gf_ValidatedImpRJESetupDetailExcel = False
                                blnContinue = False
                            End If

                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImpRJESetupDetailExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Looks up the exact code and description pair for this group. When found, it writes
    ''' Fin_RJE_Setup_Code into the ByRef output and returns True. When not found, or on an
    ''' exception, the output is left untouched, which is why callers reset it before each call.
    ''' </summary>
    Private Function gf_ValidatedRJESetupCode(ByRef sCode As String, _
                                     ByRef sDesc As String, _
                                     ByRef sFin_RJE_Setup_Code As String) As Boolean
        Try
            gf_ValidatedRJESetupCode = False

            Dim sSQL As String
            sSQL = ""

            Dim dsTemp As New DataSet

            Dim strCode As String
            Dim strDescription As String

            'M_RJE_Setup_Main
            'validate code and description pair
            strCode = sCode
            strCode = strCode.Replace("'", "''")
            strDescription = sDesc
            strDescription = strDescription.Replace("'", "''")
            ' Single quotes were doubled above, so names containing an apostrophe still form a
            ' valid string literal in this SQL text.
            sSQL = "SELECT Fin_RJE_Setup_Code FROM M_RJE_Setup_Main WITH (NOLOCK) " _
                & "WHERE GroupCode = '" & GroupId & "' " _
                & "AND Code = '" & strCode & "' " _
                & "AND Description = '" & strDescription & "'"

            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_RJE_Setup_Code = .Rows(0)("Fin_RJE_Setup_Code")
                            gf_ValidatedRJESetupCode = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedRJESetupCode = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when this group already has the code under a different description, meaning the
    ''' row would take over an existing code.
    ''' </summary>
    Private Function gf_ValidatedRJESetupCodeDuplicated(ByRef sCode As String, _
                                                        ByRef sDesc As String) As Boolean
        Try
            gf_ValidatedRJESetupCodeDuplicated = False

            Dim sSQL As String
            sSQL = ""

            Dim dsTemp As New DataSet

            Dim strCode As String
            Dim strDescription As String

            'M_RJE_Setup_Main
            strCode = sCode
            strCode = strCode.Replace("'", "''")
            strDescription = sDesc
            strDescription = strDescription.Replace("'", "''")
            sSQL = "SELECT * FROM M_RJE_Setup_Main WITH (NOLOCK) " _
                & "WHERE GroupCode = '" & GroupId & "' " _
                & "AND Code = '" & strCode & "' " _
                & "AND       Description <> '" & strDescription & "'"

            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedRJESetupCodeDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedRJESetupCodeDuplicated = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when this group already has the description under a different code; this is the
    ''' mirror of the code check above.
    ''' </summary>
    Private Function gf_ValidatedRJESetupCodeDescDuplicated(ByRef sCode As String, _
                                        ByRef sDesc As String) As Boolean
        Try
            gf_ValidatedRJESetupCodeDescDuplicated = False

            Dim sSQL As String
            sSQL = ""

            Dim dsTemp As New DataSet

            Dim strCode As String
            Dim strDescription As String

            'M_RJE_Setup_Main
            strCode = sCode
            strCode = strCode.Replace("'", "''")
            strDescription = sDesc
            strDescription = strDescription.Replace("'", "''")
            sSQL = "SELECT * FROM M_RJE_Setup_Main WITH (NOLOCK) " _
                & "WHERE GroupCode = '" & GroupId & "' " _
                & "AND Code <> '" & strCode & "' " _
                & "AND       Description = '" & strDescription & "'"

            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedRJESetupCodeDescDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedRJESetupCodeDescDuplicated = False
        End Try
    End Function

    ''' <summary>
    ''' Resolves an account by exact COA_Code and level-four Description within the group, returning
    ''' the first match's Fin_COA_Code through sFinCode. Joining up to level one lets the query
    ''' leave out the listed level-one codes; the export's account list uses the same filter, so
    ''' accounts offered in the template are the ones import accepts.
    ''' </summary>
    Private Function gf_ValidatedCOA(ByRef sCode As String, _
                                     ByRef sDesc As String, _
                                     ByRef sFinCode As String) As Boolean
        Try
            gf_ValidatedCOA = False

            Dim sSQL As String
            sSQL = ""

            Dim dsTemp As New DataSet

            Dim strCode As String
            Dim strDescription As String

            'M_COA_LevelFour 
            strCode = sCode
            strCode = strCode.Replace("'", "''")
            strDescription = sDesc
            strDescription = strDescription.Replace("'", "''")

            sSQL = "SELECT * FROM M_COA_LevelFour A WITH (NOLOCK) " _
                   & "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON      A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " _
                   & "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " _
                   & "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " _
                   & "WHERE A.GroupCode = '" & GroupId & "' " _
                   & "AND COA_LevelOne_Code NOT IN (51, 52, 55, 98) AND       COA_Code = '" & strCode & "' " _
               & "AND A.Description = '" & strDescription & "'"

            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinCode = .Rows(0)("Fin_COA_Code")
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
    ''' Saves each accepted setup inside the caller's transaction. A setup with an empty key is
    ''' inserted, and the new key comes back through an output parameter. A setup with a key is
    ''' updated, and its detail lines are deleted first. An audit row is written before each
    ''' procedure call. The setup's detail lines are then inserted under its key. The first failure
    ''' returns False and leaves rollback to the caller.
    ''' </summary>
    Private Function gf_SaveRJESetupMain(ByRef dtblRJESetup As DataTable, ByRef dtblRJESetupDetail As DataTable) As Boolean
        Try
            gf_SaveRJESetupMain = True
            Dim sActionType As String
            Dim sSPName As String
            Dim spFin_RJE_Setup_Code As SqlParameter
            Dim spAllowMixPLBS As SqlParameter
            Dim spCode As SqlParameter
            Dim spDescription As SqlParameter
            Dim spGroupCode As SqlParameter
            Dim spLoginID As SqlParameter
            Dim spFin_RJE_Setup_ReturnCode As SqlParameter
            Dim iCount As Integer
            Dim sOldCode As String
            Dim sReturnCode As String
            Dim sOldCodeText As String
            Dim drarr() As DataRow
            Dim ii As Integer

            sActionType = ""
            sReturnCode = ""
            sOldCodeText = ""

            ' The parameter objects are created once and reused for every setup. Each iteration
            ' overwrites their values before the procedure call.
            spFin_RJE_Setup_Code = New SqlParameter("@Fin_RJE_Setup_Code", SqlDbType.Int)
            spGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            spCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            spDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            spAllowMixPLBS = New SqlParameter("@AllowMixPLBS", SqlDbType.Bit)
            spLoginID = New SqlParameter("@LoginID", SqlDbType.Int)
            spFin_RJE_Setup_ReturnCode = New SqlParameter("@Fin_RJE_Setup_ReturnCode", SqlDbType.Int)

            With dtblRJESetup
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1

                        ' An empty key means the setup is new. This is the same empty-string rule
                        ' the reimport check and the detail filters rely on.
                        sOldCode = clsExtended.IsDBStrNull(.Rows(iCount)("Fin_RJE_Setup_Code"))
                        sOldCodeText = ""

                        If sOldCode = "" Then
                            sSPName = "Finproc_M_RJE_Setup_MainInsert"
                            spFin_RJE_Setup_ReturnCode.Direction = ParameterDirection.Output
                            ' Direction is set to Output on the first insert and stays that way;
                            ' the value is cleared before each insert so the new key can be read
                            ' back afterwards.
                            spFin_RJE_Setup_ReturnCode.Value = ""
                            spFin_RJE_Setup_Code.Value = 0

                            sActionType = "Insert"
                        Else
                            'check action change
                            gf_RetrieveRecord(sOldCode, sReturnCode)

                            ' The current database code is read first; if it differs from the
                            ' sheet's trimmed code, the difference is written into the audit text.
                            If Not sReturnCode = Trim(clsExtended.IsDBStrNull(.Rows(iCount)("RJESetupCode"))) Then
                                sOldCodeText = "Code has been change from """ & sReturnCode & """ to """ & Trim(clsExtended.IsDBStrNull(.Rows(iCount)("RJESetupCode"))) & """"
                            End If

                            sSPName = "Finproc_M_RJE_Setup_MainUpdate"
                            spFin_RJE_Setup_Code.Value = sOldCode

                            sActionType = "Update"

                            'delete record
                            If gf_DeleteRecord(sOldCode) = False Then
                                ' Detail lines are removed before the update, so the lines saved
                                ' afterwards fully replace the old ones rather than adding to
                                ' them.
                                gf_SaveRJESetupMain = False
                                Exit Function
                            End If

                            sActionType = "Update"
                        End If

                        spGroupCode.Value = GroupId
                        spCode.Value = Trim(clsExtended.IsDBStrNull(.Rows(iCount)("RJESetupCode")))
                        spDescription.Value = Trim(clsExtended.IsDBStrNull(.Rows(iCount)("RJESetupDesc")))

                        'AllowMixPLBS
                        If Not Trim(clsExtended.IsDBStrNull(.Rows(iCount)("AllowMixPLBS"))) = "" Then
                            ' The import stores "Yes" or "No"; only "Yes" becomes bit 1, and both
                            ' "No" and blank become 0.
                            If Trim(clsExtended.IsDBStrNull(.Rows(iCount)("AllowMixPLBS"))) = "Yes" Then
                                spAllowMixPLBS.Value = 1
                            Else
                                spAllowMixPLBS.Value = 0
                            End If
                        Else
                            spAllowMixPLBS.Value = 0
                        End If
                        spLoginID.Value = LoginId

                        'write log
                        If clsExtended.gf_AuditTrialInsert("M_RJE_Setup", "", "", "", spCode.Value, "", "", _
                                                "", "", "", "", "", "", sOldCodeText, sActionType, True, "") = False Then
                            gf_SaveRJESetupMain = False
                            Exit Function
                        End If

                        ' The output parameter is passed only for inserts; updates pass Nothing in
                        ' its place. A return of 0 from the helper is treated as failure.
                        If clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, spFin_RJE_Setup_Code, spGroupCode, spCode, spDescription, spAllowMixPLBS, _
                                                                   spLoginID, IIf(sOldCode = "", spFin_RJE_Setup_ReturnCode, Nothing)) = 0 Then
                            gf_SaveRJESetupMain = False
                            Exit Function
                        End If

                        If sOldCode = "" Then
                            If Not clsExtended.IsDBStrNull(spFin_RJE_Setup_ReturnCode.Value) = "" Then
                                Dim sCodetmp1 As String = spCode.Value
                                sCodetmp1 = sCodetmp1.Replace("'", "''")
                                Dim sdescTmp2 As String = spDescription.Value
                                sdescTmp2 = sdescTmp2.Replace("'", "''")

                                If Not dtblRJESetupDetail Is Nothing Then

                                    If dtblRJESetupDetail.Rows.Count > 0 Then
                                        ' New detail rows still hold an empty key, so they are
                                        ' stamped with the new key here. Matching by code alone is
                                        ' enough because the in-sheet checks stop one code from
                                        ' appearing with two descriptions.
                                        drarr = dtblRJESetupDetail.Select("Fin_RJE_Setup_Code = ''" & " AND RJESetupCode = '" & sCodetmp1 & "'")
                                        If drarr.Length > 0 Then
                                            For ii = 0 To drarr.Length - 1
                                                drarr(ii)("Fin_RJE_Setup_Code") = spFin_RJE_Setup_ReturnCode.Value
                                            Next
                                        End If
                                    End If

                                End If

                            End If
                        End If

                        'save detail
                        If pf_SaveRJESetupDetail(IIf(sOldCode = "", spFin_RJE_Setup_ReturnCode.Value, sOldCode), dtblRJESetupDetail) = False Then
                            ' The key passed is the new output value for an insert or the existing
                            ' key for an update; the detail save selects lines by that key.
                            gf_SaveRJESetupMain = False
                            Exit Function
                        End If

                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_SaveRJESetupMain = False
        End Try
    End Function

    ''' <summary>
    ''' Sets sCode to the stored Code for the given key within this group. If no row is found, sCode
    ''' keeps the value it had on entry.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                       ByRef sCode As String) As Boolean
        Try
            Dim sSQL As String
            Dim ds As New DataSet

            'M_RJE_Setup_Main
            sSQL = "SELECT Code FROM M_RJE_Setup_Main WITH (NOLOCK) " _
                   & "WHERE GroupCode = '" & GroupId & "' " _
                   & "AND Fin_RJE_Setup_Code = '" & sFinCode & "'"

            ds = clsConnection.gf_ExecuteDataset(sSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sCode = .Rows(0)("Code")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Removes all detail lines of one setup through the detail delete procedure. A blank key exits
    ''' before any call and returns False. The save path only calls this with a non-blank key.
    ''' </summary>
    Private Overloads Function gf_DeleteRecord(ByRef sFinCode As String) As Boolean
        Try
            If sFinCode = "" Then
                Exit Function
            End If

            Dim spFin_RJE_Setup_Code As SqlParameter
            Dim sSPName As String

            'execute by sp
            'M_RJE_Setup_Detail
            spFin_RJE_Setup_Code = New SqlParameter("@Fin_RJE_Setup_Code", SqlDbType.Int)
            sSPName = "Finproc_M_RJE_Setup_DetailDelete"
            spFin_RJE_Setup_Code.Value = sFinCode
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, spFin_RJE_Setup_Code)

            gf_DeleteRecord = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts every detail line whose Fin_RJE_Setup_Code equals sFinCode, one procedure call per
    ''' line. The three flags are turned from "Yes" or "No" into bits. It stops at the first call
    ''' that returns 0.
    ''' </summary>
    Private Function pf_SaveRJESetupDetail(ByRef sFinCode As String, ByRef dtblRJESetupDetail As DataTable) As Boolean
        Try
            pf_SaveRJESetupDetail = True

            Dim drarr() As DataRow
            ' The key column is text, so the key is matched as a string literal; for new setups it
            ' was stamped by the main save just before this call.
            drarr = dtblRJESetupDetail.Select("Fin_RJE_Setup_Code = '" & sFinCode & "'")

            If drarr.Length > 0 Then
                For i As Integer = 0 To drarr.Length - 1
                    Dim sSPName As String
                    Dim spFin_RJE_Setup_Code As SqlParameter
                    Dim spFin_COA_Code As SqlParameter
                    Dim spDrContraCode As SqlParameter
                    Dim spCrContraCode As SqlParameter
                    Dim spSpecifyBal As SqlParameter

                    sSPName = "Finproc_M_RJE_Setup_DetailInsert"

                    spFin_RJE_Setup_Code = New SqlParameter("@Fin_RJE_Setup_Code", SqlDbType.Int)
                    spFin_COA_Code = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
                    spDrContraCode = New SqlParameter("@DrContraCode", SqlDbType.Bit)
                    spCrContraCode = New SqlParameter("@CrContraCode", SqlDbType.Bit)
                    spSpecifyBal = New SqlParameter("@SpecifyBal", SqlDbType.Bit)

                    spFin_RJE_Setup_Code.Value = sFinCode
                    spFin_COA_Code.Value = clsExtended.IsDBStrNull(drarr(i).Item("Fin_COA_Code"))

                    If Trim(clsExtended.IsDBStrNull(drarr(i).Item("DrContraCode"))) = "Yes" Then
                        spDrContraCode.Value = 1
                    Else
                        spDrContraCode.Value = 0
                    End If

                    If Trim(clsExtended.IsDBStrNull(drarr(i).Item("CrContraCode"))) = "Yes" Then
                        spCrContraCode.Value = 1
                    Else
                        spCrContraCode.Value = 0
                    End If

                    If Trim(clsExtended.IsDBStrNull(drarr(i).Item("SpecifyBal"))) = "Yes" Then
                        spSpecifyBal.Value = 1
                    Else
                        spSpecifyBal.Value = 0
                    End If

                    If clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, spFin_RJE_Setup_Code, spFin_COA_Code, spDrContraCode, spCrContraCode, spSpecifyBal) = 0 Then
                        pf_SaveRJESetupDetail = False
                        Exit Function
                    End If
                Next
            End If
        Catch ex As Exception
            pf_SaveRJESetupDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region
#End Region

#Region "Export Template - RJE_Setup"

    ''' <summary>
    ''' Writes the current setups, their lines, and the selectable accounts to an .xls template in
    ''' txtDefaultLoc. The file name is chosen first and checked for overwrite. The export tables
    ''' are then rebuilt and rendered, the sheets are renamed and formatted, and an "Export" audit
    ''' row is written.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As FMerge_TextBox, _
                                      ByRef txtFileName As FMerge_TextBox, _
                                      ByRef chkDefaultName As CheckBox, ByRef sFormName As String) As Boolean
        Try
            gf_ExportTemplate = True
            Dim rptViewer As ReportViewer
            Dim drResult As DialogResult
            Dim Filename As String
            Dim Path As String
            Dim dsName As String
            Dim rptName As String
            Dim ReportNme As String
            Dim strFullPath As String

            Path = txtDefaultLoc.Text.Trim

            'automate or manually key in file name
            If chkDefaultName.Checked = True Or txtFileName.Text.Trim = "" Then
                ' Used when the box is ticked or the name box is blank. For example, a GroupName
                ' of "North" gives "RJE_Setup_Template_ North", with the space kept, before
                ' characters not allowed in file names are replaced.
                Filename = "RJE_Setup_Template_ " & GroupName
            Else
                Filename = txtFileName.Text.Trim
            End If

            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(Filename)

            ' The same folder, name and ".xls" form the path that gf_ChangeWorksheetName opens
            ' later, so the overwrite prompt covers the file that is actually rewritten.
            If System.IO.File.Exists(Path & "\" & Filename & ".xls") Then
                'pop out message box to ask overwrite or not
                drResult = gclsError.gf_DialogResult("OverWriteExcel")
                If Not drResult = Windows.Forms.DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If

            ' The tables must be reset and refilled before rendering, because the report reads
            ' lDSExport as it is at the moment of the call.
            gf_ClearDatatable()
            If gf_InitializeExportDataTable() = False Then
                gf_ExportTemplate = False
                Exit Function
            End If
            strFullPath = ""

            rptViewer = New ReportViewer

            ReportNme = "RJESetupAutomation.rdlc"
            dsName = "DS_Temp_Rpt_QuanliyingSummary"
            rptName = "RJE_SetupTempt"

            ' The report writes Path\Filename.xls. Its three data sheets come out as Sheet1 to
            ' Sheet3, which the next call renames.
            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, rptViewer, lDSExport, rptName, dsName, ReportNme, Filename, "ABC", strFullPath, Path, "")

            ' Renaming must follow rendering, because it opens the file the report has just
            ' written.
            gf_ChangeWorksheetName(Path, Filename)

            'audit trial
            If clsExtended.gf_AuditTrialInsert(sFormName, Path, Filename, "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") = False Then
                ' A failed audit insert makes the export report False, even though the file has
                ' already been written.
                gf_ExportTemplate = False
                Exit Function
            End If

        Catch ex As Exception
            Dim Err As String = ex.Message
            ' The file-in-use text is recognised by matching its English wording and replaced with
            ' a shorter message; any other exception text is shown as it is.
            If (Err.Contains("The process cannot access the file")) And (Err.Contains("because it is being used by another process")) Then
                Err = "The process cannot access to the Excel file because it is already open"
            End If

            gclsError.gf_ErrorHandler(Err, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)

            gf_ExportTemplate = False
        End Try
    End Function

    ''' <summary>
    ''' Clears rows and columns of all three export tables and re-adds a fixed schema, so every
    ''' export starts from empty tables with the columns the report expects. Exceptions here are
    ''' ignored.
    ''' </summary>
    Private Sub gf_ClearDatatable()

        Try
            'add for clear datatable
            dtExportMain.Rows.Clear()
            ' Columns are cleared as well as rows, so re-adding them below does not fail on
            ' duplicate column names.
            dtExportMain.Columns.Clear()

            dtExportRJEDetail.Rows.Clear()
            dtExportRJEDetail.Columns.Clear()

            dtExportCOA.Rows.Clear()
            dtExportCOA.Columns.Clear()

            With dtExportMain
                .Columns.Add("RJESetupCode", Type.GetType("System.String"))
                .Columns.Add("RJESetupDesc", Type.GetType("System.String"))
                .Columns.Add("AllowMixPLBS", Type.GetType("System.String"))
            End With

            With dtExportRJEDetail
                .Columns.Add("RJESetupCode", Type.GetType("System.String"))
                .Columns.Add("RJESetupDesc", Type.GetType("System.String"))
                .Columns.Add("COACode", Type.GetType("System.String"))
                .Columns.Add("COADesc", Type.GetType("System.String"))
                .Columns.Add("DrContraCode", Type.GetType("System.String"))
                .Columns.Add("CrContraCode", Type.GetType("System.String"))
                .Columns.Add("SpecifyBal", Type.GetType("System.String"))
            End With

            With dtExportCOA
                .Columns.Add("Fin_COA_Code", Type.GetType("System.String"))
                .Columns.Add("COACode", Type.GetType("System.String"))
                .Columns.Add("COADesc", Type.GetType("System.String"))
            End With

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills the three export tables with one query each: setups ordered by code, their detail
    ''' lines joined to level-four account descriptions, and the accounts import will accept. Bit
    ''' flags become "Y" or blank, the same values the import accepts, so an exported file
    ''' re-imports unchanged.
    ''' </summary>
    Private Function gf_InitializeExportDataTable() As Boolean
        Try
            gf_InitializeExportDataTable = True

            Dim i As Integer
            Dim sSQL As String
            Dim ds As DataSet
            Dim drNew As DataRow

            sSQL = ""
            ds = New DataSet

            ' ISNULL maps a missing AllowMixPLBS to 0, so a null flag exports as blank, which
            ' means "No" on re-import.
            sSQL = "SELECT Code, Description, CASE WHEN ISNULL(AllowMixPLBS,0) = 1 THEN 'Y' ELSE '' END AS AllowMixPLBS " _
                    & "FROM M_RJE_Setup_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' ORDER BY Code"

            ds = clsConnection.gf_NewExecuteDataset(sSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                drNew = dtExportMain.NewRow()
                                drNew.Item("RJESetupCode") = .Rows(i)("Code")
                                drNew.Item("RJESetupDesc") = .Rows(i)("Description")
                                drNew.Item("AllowMixPLBS") = .Rows(i)("AllowMixPLBS")
                                dtExportMain.Rows.Add(drNew)
                            Next
                        End If
                    End With
                End If
            End With

            ' Inner joins mean a detail line whose account no longer exists in M_COA_LevelFour is
            ' left out of the export.
            sSQL = "SELECT A.Code, A.Description, COA_Code, C.Description AS Level4, " _
                   & "       CASE WHEN ISNULL(DrContraCode,0) = 1 THEN 'Y' ELSE '' END AS DrContraCode, " _
                   & "       CASE WHEN ISNULL(CrContraCode,0) = 1 THEN 'Y' ELSE '' END AS CrContraCode, " _
                   & "       CASE WHEN ISNULL(SpecifyBal,0) = 1 THEN 'Y' ELSE '' END AS SpecifyBal " _
                   & "FROM M_RJE_Setup_Main A WITH (NOLOCK) INNER JOIN M_RJE_Setup_Detail B WITH (NOLOCK) ON " _
                   & "     A.Fin_RJE_Setup_Code = B.Fin_RJE_Setup_Code " _
                   & "     INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON B.Fin_COA_Code = C.Fin_COA_Code " _
                   & "WHERE A.GroupCode = '" & GroupId & "' ORDER BY A.Code, COA_Code"

            ds = clsConnection.gf_NewExecuteDataset(sSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                drNew = dtExportRJEDetail.NewRow()
                                drNew.Item("RJESetupCode") = .Rows(i)("Code")
                                drNew.Item("RJESetupDesc") = .Rows(i)("Description")
                                drNew.Item("COACode") = .Rows(i)("COA_Code")
                                drNew.Item("COADesc") = .Rows(i)("Level4")
                                drNew.Item("DrContraCode") = .Rows(i)("DrContraCode")
                                drNew.Item("CrContraCode") = .Rows(i)("CrContraCode")
                                drNew.Item("SpecifyBal") = .Rows(i)("SpecifyBal")
                                dtExportRJEDetail.Rows.Add(drNew)
                            Next
                        End If
                    End With
                End If
            End With

            ' The same level-one filter as gf_ValidatedCOA. Casting to NUMERIC sorts account codes
            ' by number, so "9" comes before "10".
            sSQL = "SELECT Fin_COA_Code, COA_Code, A.Description AS Level4 FROM M_COA_LevelFour A WITH (NOLOCK) " _
                     & "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " _
                     & "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " _
                     & "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " _
                     & "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " _
                     & "WHERE A.GroupCode='" & GroupId & "' AND COA_LevelOne_Code NOT IN (51, 52, 55, 98) ORDER BY CAST(COA_Code as NUMERIC)"

            ds = clsConnection.gf_NewExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                drNew = dtExportCOA.NewRow()
                                drNew.Item("Fin_COA_Code") = .Rows(i)("Fin_COA_Code")
                                drNew.Item("COACode") = .Rows(i)("COA_Code")
                                drNew.Item("COADesc") = .Rows(i)("Level4")
                                dtExportCOA.Rows.Add(drNew)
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
    ''' Opens the rendered workbook and makes it match the import template. Sheet1 to Sheet3 are
    ''' renamed to the import sheet names and given tab colours. The top row is removed from the
    ''' detail and account sheets, and a title is added to the account sheet. The workbook is then
    ''' saved with RJE_Setup selected. On any error it releases Excel and rethrows, so
    ''' gf_ExportTemplate's handler reports the failure.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, _
                                          ByRef strFileName As String) As Boolean
        Dim objExcel As New Microsoft.Office.Interop.Excel.Application
        Dim objWB As Microsoft.Office.Interop.Excel.Workbook
        Dim objWS As Microsoft.Office.Interop.Excel.Worksheet
        Dim objWSDetail As Microsoft.Office.Interop.Excel.Worksheet
        Dim objWSCOAList As Microsoft.Office.Interop.Excel.Worksheet

        Try
            'Start Change Worksheet Name
            objWB = objExcel.Workbooks.Open(strExportPath + "\" + strFileName + ".xls")


            'RJE_Setup
            objWS = CType(objWB.Sheets.Item("Sheet1"), Microsoft.Office.Interop.Excel.Worksheet)
            ' This rename is what allows gf_ImportRJESetup to find the sheet when the exported
            ' file is imported.
            objWS.Name = Me.strRJESetupWSName

            objWS.Tab.ColorIndex = 6

            'RJE_Setup_Detail
            objWSDetail = CType(objWB.Sheets.Item("Sheet2"), Microsoft.Office.Interop.Excel.Worksheet)

            With objWSDetail
                .Range("A1", "A1").EntireRow.Delete()
                .Name = Me.strRJESetupDetailWSName
                .Tab.ColorIndex = 54
            End With

            'COA_List
            objWSCOAList = CType(objWB.Sheets.Item("Sheet3"), Microsoft.Office.Interop.Excel.Worksheet)

            'insert 2 new record to set sheet title
            With objWSCOAList
                .Range("A1", "A1").EntireRow.Delete()
                .Name = Me.strCOAListWSName

                ' Trace for the account sheet: after deleting row 1, the old row 2 is on top. The
                ' first insert puts the title in row 1, and the second insert adds a blank row 2,
                ' so the old row 2 ends up in row 3.
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = "COA Level 4 Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            Dim objWS1 As Microsoft.Office.Interop.Excel.Worksheet
            ' DisplayGridlines is a window setting that applies to the active sheet, so each sheet
            ' has to be activated in turn for gridlines to be shown on all of them.
            For Each objWS1 In objWB.Worksheets
                objWS1.Activate()
                objExcel.ActiveWindow.DisplayGridlines = True
            Next

            'Set focus to main worksheet
            objWS.Select()

            'Overwrite exist document
            objExcel.DisplayAlerts = False
            ' Alerts are turned off just before saving so that the save does not stop for a
            ' confirmation prompt.
            objWB.Save()

            'Dispose objects
            clsExtended.gf_KillExcelProcess(objExcel, objWB)

            'End Change Worksheet Name

        Catch ex As Exception
            ' Excel is released here before rethrowing, so a failed formatting step does not leave
            ' the interop instance running.
            objExcel.DisplayAlerts = False
            'Dispose objects
            clsExtended.gf_KillExcelProcess(objExcel, objWB)
            Throw
        End Try
    End Function

#End Region

    ''UserAccessRight
    Function gf_ValidateBatchProcessUserSecurities() As Boolean
        ' The result comes only from clsData.gf_ValidateAllowProcessForm for the "RJETranx" form
        ' and the current UserGroupId; the True set first is overwritten, and any exception gives
        ' False.
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("RJETranx", clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

End Class
