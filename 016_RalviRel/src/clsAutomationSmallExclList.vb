' Imports a small-balance exclusion list from an Excel workbook into the database, and exports the
' saved lists as a workbook with the same sheet layout. The import opens the file through Excel
' interop only to confirm that its three required sheets exist and to find their last rows. It
' then reads each sheet into a DataSet and validates in three gated stages: cell format, then
' database and in-sheet duplicate checks with account lookups, then a check that every setup row
' has at least one account. After any stage that finds errors, the errors go to
' gf_ExportErrorWorkSheet and the import stops. The accepted rows collect in three DataTables that
' carry the database key of any existing list, and these drive one transaction of audit entries,
' inserts and updates. The export fills five class-level tables from the database, hands them to
' gf_ExecuteExcel with a ReportViewer, and reopens the file to rename its sheets to the names the
' import looks for.
Imports Microsoft.Office.Interop
Imports FMergeBusiness
Imports System.Data.SqlClient

''' <summary>
''' GroupId, LoginId and GroupName are read unqualified throughout. GroupId goes into every query
''' and every save, so all lookups and writes stay inside the current group. The import keeps no
''' state between calls because it builds its tables locally; the export reuses the class-level
''' tables declared near the end.
''' </summary>
Public Class clsAutomationSmallExclList
    Inherits clsData

    ''' <summary>
    ''' These three helper instances hold the shared import and export plumbing. pclsAutomationCOA
    ''' finds last rows, handles the error sheet name and reads a sheet into a DataSet.
    ''' pclsAutomationEntReference records validation errors and writes them to the workbook.
    ''' pclsConvertingRuleSetupBatch writes the export workbook.
    ''' </summary>
    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    Private pclsAutomationCOA As New clsAutomationCOA
    Private pclsAutomationEntReference As New clsAutomationEntReference
    Private strDataTableTypeError As String = "Error"
    Private strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' All three Excl_List sheet names must be present, matched without regard to case, before an
    ''' import can proceed. gf_ChangeWorksheetName gives the exported sheets these same names, so a
    ''' freshly exported workbook can be edited and imported back.
    ''' </summary>
    Private strExclListSetupWSName As String = "Excl_List_Setup"
    Private strExclListUserWSName As String = "Excl_List_UserDefined"
    Private strExclListDefaultWSName As String = "Excl_List_Default"
    ''' <summary>
    ''' The two COA sheet names are applied only during export; the import never reads those sheets.
    ''' </summary>
    Private strCOAListWSName As String = "COA_List"
    Private strCOAListDefaultWSName As String = "COA_List(Default)"


    ''' <summary>
    ''' These overrides have empty bodies, so each returns its type's default value (False or
    ''' Nothing). The import and export run through the Public functions and the private overloads
    ''' further down instead.
    ''' </summary>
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
    ''' Checks the form before an import or export and stops at the first problem, setting the
    ''' ErrorProvider on the box at fault. The location may never be blank. A file name is needed
    ''' only for an export (blnImport False) when the default-name box is unticked. An exception
    ''' also yields False after gclsError reports it.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                ByRef blnImport As Boolean, ByRef chkDefaultName As CheckBox, ByRef txtFileName As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_Validate = True
            ' Clearing first removes markers left by an earlier failed check, so only the current
            ' problem is flagged.
            ErrorProvider.Clear()

            If txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDefaultLoc, clsError.resourcesError.GetString("LocationBlank"))
                gf_Validate = False
                Exit Function
            End If

            If Not blnImport Then
                ' Both conditions must hold, so ticking the default-name box lets a blank file
                ' name pass. This matches gf_ExportTemplate, which builds a name itself when the
                ' box is ticked or the text is blank.
                If Not chkDefaultName.Checked And txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, clsError.resourcesError.GetString("InvalidFileName"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function


    ''' <summary>Import Small Bal Exclusion list from excel.</summary>
    ''' <param name="txtDefaultLoc">Type: DrateTix.FMerge_TextBox, Sets Default Location Name</param>
    ''' <param name="ErrorProvider">Type: System.Windows.Forms.ErrorProvider, Sets ErrorProvider</param>
    ''' <param name="ProgressBar">Type: System.Windows.Forms.ProgressBar, Sets Progress Bar</param>
    ''' <param name="chkAllowReimport" > Type: System.Windows.Forms.CheckBox, Sets Check option Box</param>
    ''' <param name="sFormName">Type: String</param>
    ''' <returns>Boolean</returns>
    Public Function gf_ImportSmallBalExclListSetup(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                                ByRef ProgressBar As System.Windows.Forms.ProgressBar, ByRef chkAllowReimport As CheckBox, ByRef sFormName As String) As Boolean

        ' Excel starts here, before the open-file check, so every early exit below has to call
        ' gf_KillExcelProcess to end this instance.
        Dim xlApp As New Excel.Application
        Dim xlWb As Excel.Workbook
        Dim xlWs As Excel.Worksheet
        Dim blnExclListSetupWS As Boolean
        Dim blnExclListUserWS As Boolean
        Dim blnExclListDefaultWS As Boolean
        Dim dtblError As DataTable
        Dim dtblExclListSetup As DataTable
        Dim dtblExclListSetupUserExcel As DataTable
        Dim dtblExclListSetupDefaultExcel As DataTable
        Dim dtblExclListSetupMain As DataTable
        Dim dtblExclListSetupUser As DataTable
        Dim dtblExclListSetupDefault As DataTable
        Dim iIncrement, iRowSetupMain, iRowUser, iRowDefault, iRowCount As Integer
        Dim lExcelDS, lExcelDSUser, lExcelDSDefault As DataSet
        Dim sStrErr As String
        Dim strDefaultLocation As String
        Dim irow As Integer
        Dim strSQL As String
        Dim strCommand As String
        Dim strWhere As String
        Dim sACCCode As String
        Dim sACCDesc As String
        Dim sFinCOA As String
        Dim sExclListCode As String

        Dim rowMain, rowUser, rowDefault As DataRow

        Dim sMainCode As String
        Dim sDetailCode As String

        Try
            ' The result starts True and every failure path sets it False. The caller gets True
            ' only when the transaction commits.
            gf_ImportSmallBalExclListSetup = True

            lExcelDS = New DataSet
            lExcelDSUser = New DataSet
            lExcelDSDefault = New DataSet

            ' The increments below add up to 90: five steps of 4, three of 8, four of 10 and six
            ' of 1, which is 20 + 24 + 40 + 6. The final step jumps straight to 100, and every
            ' failure resets Value to 0.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            strDefaultLocation = txtDefaultLoc.Text.Trim
            sStrErr = ""

            ' dtblError gathers the validation messages from all three sheets. It is handed to
            ' ps_ImportRefEntityExcelValidation for each problem and to gf_ExportErrorWorkSheet
            ' when a stage fails, so these four columns are the shape both helpers receive.
            dtblError = New DataTable
            dtblExclListSetup = New DataTable
            dtblExclListSetupUserExcel = New DataTable
            dtblExclListSetupDefaultExcel = New DataTable

            With dtblError
                .Columns.Add("ColumnIndex", Type.GetType("System.String"))
                .Columns.Add("RowCode", Type.GetType("System.String"))
                .Columns.Add("OriWorksheet", Type.GetType("System.String"))
                .Columns.Add("ErrorMsg", Type.GetType("System.String"))
            End With

            ' The three target tables get their columns only once, here. Stage two adds accepted
            ' rows to them and the save reads them, so these column names must stay in step with
            ' the Select filters and the save code.
            gf_BuildImportDataTable(dtblExclListSetup, dtblExclListSetupUserExcel, dtblExclListSetupDefaultExcel)

            blnExclListSetupWS = False
            blnExclListUserWS = False
            blnExclListDefaultWS = False

            Dim iLenghtOfExcelFileName As Integer = 0

            ' IndexOf ignores case and searches the whole path. "C:\Data\List" becomes
            ' "C:\Data\List.xls"; "C:\Data\List.xlsx" and "C:\Data\LIST.XLS" are left as they are.
            iLenghtOfExcelFileName = strDefaultLocation.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)

            If iLenghtOfExcelFileName = -1 Then
                strDefaultLocation = strDefaultLocation & ".xls"
            End If

            ' A workbook that is already open stops the import here, and the message shown is the
            ' one gf_ValidateExcelFileIsOpen put in sStrErr.
            If Not clsExtended.gf_ValidateExcelFileIsOpen(strDefaultLocation, sStrErr) Then
                gclsError.gf_ErrorHandler(sStrErr, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                clsExtended.gf_KillExcelProcess(xlApp, xlWb)
                gf_ImportSmallBalExclListSetup = False
                Exit Function
            End If

            ' IgnoreRemoteRequests makes this hidden Excel instance ignore DDE requests from other
            ' applications, so a workbook the user opens meanwhile is not routed into it.
            xlApp.IgnoreRemoteRequests = True
            xlWb = xlApp.Workbooks.Open(strDefaultLocation)

            ' Sheet names are compared in lower case, so "excl_list_setup" also matches. Only
            ' presence is recorded, and extra sheets such as the COA lists are ignored.
            For Each xlWs In xlWb.Worksheets
                If xlWs.Name.ToLower = strExclListSetupWSName.ToLower Then
                    blnExclListSetupWS = True
                End If

                If xlWs.Name.ToLower = strExclListUserWSName.ToLower Then
                    blnExclListUserWS = True
                End If

                If xlWs.Name.ToLower = strExclListDefaultWSName.ToLower Then
                    blnExclListDefaultWS = True
                End If
            Next

            ' Each of the three required sheets gives the same InvalidIncorrectFile message when
            ' it is missing, so the message does not say which sheet is absent.
            If Not blnExclListSetupWS Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(xlApp, xlWb)
                gf_ImportSmallBalExclListSetup = False
                Exit Function
            End If

            If Not blnExclListUserWS Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(xlApp, xlWb)
                gf_ImportSmallBalExclListSetup = False
                Exit Function
            End If

            If Not blnExclListDefaultWS Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(xlApp, xlWb)
                gf_ImportSmallBalExclListSetup = False
                Exit Function
            End If

            ProgressBar.Increment(4)
            Application.DoEvents()

            ' The last used row of each sheet is taken while the workbook is still open through
            ' interop. Each count is passed on to gf_ExcelConnection together with its sheet name.
            iRowSetupMain = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWb, xlWs, strExclListSetupWSName)
            iRowUser = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWb, xlWs, strExclListUserWSName)
            iRowDefault = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWb, xlWs, strExclListDefaultWSName)
            ' This is called with the ErrorList sheet name, the same name that the failing stages
            ' below pass to gf_ExportErrorWorkSheet.
            pclsAutomationCOA.gf_DeleteErrorWs(xlApp, xlWb, xlWs, strDefaultLocation, strErrorWsNme)

            ' The interop session ends here, before gf_ExcelConnection reads the three sheets, so
            ' no Excel instance from this method is still running during the reads.
            clsExtended.gf_KillExcelProcess(xlApp, xlWb)
            ProgressBar.Increment(4)
            Application.DoEvents()

            ' Each sheet name gets a trailing "$" and a column letter. The setup sheet gets "B"
            ' because its header check reads two columns; the other two sheets get "D" because
            ' theirs read four. A failed read returns False with no message from this method,
            ' while a header mismatch shows InvalidIncorrectFile.
            If pclsAutomationCOA.gf_ExcelConnection(strDefaultLocation, strExclListSetupWSName & "$", lExcelDS, iRowSetupMain, "B") Then
                ' The header check also renames the columns to ExclListCode and ExclListDesc, plus
                ' COACode and COADesc on the detail sheets. Every later step reads those names, so
                ' this check must run before any row check.
                If Not gf_ValidateExcelSmallBalExclListMainColumnName(lExcelDS) Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    gf_ImportSmallBalExclListSetup = False
                    Exit Function
                End If
            Else
                ProgressBar.Value = 0
                gf_ImportSmallBalExclListSetup = False
                Exit Function
            End If

            ProgressBar.Increment(4)
            Application.DoEvents()

            ' The user-defined sheet is read the same way. An empty sheet is allowed here, because
            ' stage three only needs each setup row to be covered by the user sheet or the default
            ' sheet.
            If pclsAutomationCOA.gf_ExcelConnection(strDefaultLocation, strExclListUserWSName & "$", lExcelDSUser, iRowUser, "D") Then
                If Not gf_ValidateExcelSmallBalExclListUserColumnName(lExcelDSUser) Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    gf_ImportSmallBalExclListSetup = False
                    Exit Function
                End If
            Else
                ProgressBar.Value = 0
                gf_ImportSmallBalExclListSetup = False
                Exit Function
            End If

            ProgressBar.Increment(4)
            Application.DoEvents()

            If pclsAutomationCOA.gf_ExcelConnection(strDefaultLocation, strExclListDefaultWSName & "$", lExcelDSDefault, iRowDefault, "D") Then
                If Not gf_ValidateExcelSmallBalExclListDefaultColumnName(lExcelDSDefault) Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    gf_ImportSmallBalExclListSetup = False
                    Exit Function
                End If
            Else
                ProgressBar.Value = 0
                gf_ImportSmallBalExclListSetup = False
                Exit Function
            End If

            ProgressBar.Increment(4)
            Application.DoEvents()

            'Step 4: Asign values and Validate Setup, User and Defauls worsheets
            iRowCount = 0

            With lExcelDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        iRowCount = .Rows.Count
                    End With
                End If
            End With

            ' Only the setup sheet must hold data rows. The save walks setup rows only, and it
            ' writes account rows only through them, so without setup rows nothing could be saved.
            ' A setup sheet with only its header row gives iRowCount 0.
            If iRowCount = 0 Then
                gclsError.gf_ErrorHandler("No data was found in " & strExclListSetupWSName & " worksheet", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportSmallBalExclListSetup = False
                Exit Function
            End If

            ProgressBar.Increment(1)
            Application.DoEvents()

            ''validate main
            pf_ImportSmallBalExclListMainValidation(lExcelDS, dtblError, strExclListSetupWSName)

            ProgressBar.Increment(8)
            Application.DoEvents()

            ' Stage one checks cell formats row by row on all three sheets before any database
            ' work. It collects every problem instead of stopping at the first, so the user sees
            ' all format errors in one ErrorList sheet. The Boolean results are not read here; the
            ' error table row count decides the outcome.
            pf_ImportSmallBalExclListUserExcelValidation(lExcelDSUser, dtblError, strExclListUserWSName)
            ProgressBar.Increment(8)
            Application.DoEvents()

            pf_ImportSmallBalExclListDefaultExcelValidation(lExcelDSDefault, dtblError, strExclListDefaultWSName)
            ProgressBar.Increment(8)
            Application.DoEvents()

            ' This is the stage one gate. Stage two applies Trim to the code and description
            ' cells, and that only works on cells stage one has already found non-blank, so any
            ' format error must stop the import here.
            If dtblError.Rows.Count > 0 Then
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(strDefaultLocation, dtblError, strErrorWsNme, strExclListSetupWSName)
                gclsError.gf_ErrorHandler("Import failed. Please refer to " & """" & strErrorWsNme & """" & " worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportSmallBalExclListSetup = False
                Exit Function
            End If

            'Validate only
            ProgressBar.Increment(1)
            Application.DoEvents()

            'clear errortab only
            dtblError.Rows.Clear()

            ' Stage two runs the setup sheet first, because the user and default checks look up
            ' each of their rows in dtblExclListSetup, which holds only the rows that passed. Each
            ' pass also fills Fin_SmallBalExclList_Code with the database key of an existing list,
            ' or leaves it empty for a new list.
            gf_ValidatedImportSmallBalExclListMainExcel(lExcelDS, dtblError, strExclListSetupWSName, dtblExclListSetup)
            ProgressBar.Increment(10)
            Application.DoEvents()

            ' The setup sheet name is passed so that messages about unmatched detail rows can name
            ' that sheet.
            gf_ValidatedImportSmallBalExclListUserExcel(lExcelDSUser, dtblError, strExclListUserWSName, strExclListSetupWSName, dtblExclListSetup, dtblExclListSetupUserExcel)
            ProgressBar.Increment(10)
            Application.DoEvents()

            gf_ValidatedImportSmallBalExclListDefaultExcel(lExcelDSDefault, dtblError, strExclListDefaultWSName, strExclListSetupWSName, dtblExclListSetup, dtblExclListSetupDefaultExcel)
            ProgressBar.Increment(10)
            Application.DoEvents()

            ' Stage two gate: database conflicts, duplicates and unknown accounts stop the import
            ' before the coverage check runs.
            If dtblError.Rows.Count > 0 Then
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(strDefaultLocation, dtblError, strErrorWsNme, strExclListSetupWSName)
                gclsError.gf_ErrorHandler("Import failed. Please refer to " & """" & strErrorWsNme & """" & " worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportSmallBalExclListSetup = False
                Exit Function
            End If

            'clear errortab only
            dtblError.Rows.Clear()

            'check detail
            ProgressBar.Increment(1)
            Application.DoEvents()
            ' Stage three works only on the accepted tables. Each setup row needs at least one
            ' matching row in the user table or the default table; otherwise an error points at
            ' that setup row.
            gf_ValidatedImpSmallBalExclListDetailExcel(dtblExclListSetup, dtblExclListSetupUserExcel, dtblExclListSetupDefaultExcel, dtblError, strExclListSetupWSName, strExclListUserWSName, strExclListDefaultWSName)
            ProgressBar.Increment(10)
            Application.DoEvents()

            If dtblError.Rows.Count > 0 Then
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(strDefaultLocation, dtblError, strErrorWsNme, strExclListSetupWSName)
                gclsError.gf_ErrorHandler("Import failed. Please refer to " & """" & strErrorWsNme & """" & " worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportSmallBalExclListSetup = False
                Exit Function
            End If

            'clear errortab only
            dtblError.Rows.Clear()

            'validate re-import
            ProgressBar.Increment(1)
            Application.DoEvents()

            ' With Overwrite unticked, any row in any of the three tables whose list already
            ' exists in the database blocks the whole import. For example, a file with three setup
            ' rows, one of which matches a saved code and description, gives kk of at least 1, and
            ' nothing is saved.
            If Not chkAllowReimport.Checked Then
                Dim kk As Integer = 0
                ' An empty Fin_SmallBalExclList_Code marks a new list. A filled one was written by
                ' gf_ValidatedSmallBalExclListCode from a saved row.
                Dim mainExclSetupCode() As DataRow = dtblExclListSetup.Select("Fin_SmallBalExclList_Code <> ''")
                kk += mainExclSetupCode.Length

                Dim userExclSetupCode() As DataRow = dtblExclListSetupUserExcel.Select("Fin_SmallBalExclList_Code <> ''")
                kk += userExclSetupCode.Length

                Dim defaultExclSetupCode() As DataRow = dtblExclListSetupDefaultExcel.Select("Fin_SmallBalExclList_Code <> ''")
                kk += defaultExclSetupCode.Length

                If kk > 0 Then
                    gclsError.gf_ErrorHandler("Transaction exists. No data was imported. " & vbNewLine & "Please tick ""Overwrite existing records"" to replace existing record ", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_ImportSmallBalExclListSetup = False
                    Exit Function
                End If
            End If

            ProgressBar.Increment(1)
            Application.DoEvents()

            ' Everything from the import audit entry to the last account insert runs in one
            ' transaction. A False result from either step rolls the transaction back, so no
            ' partial list is left behind.
            clsConnection.gf_BeginTrans()

            'write audit Trail
            If Not clsExtended.gf_AuditTrialInsert(sFormName, strDefaultLocation, "", "", "", "", _
                                        "", "", "", "", "", "", "", "", _
                                         "Import", True, "") Then

                gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                clsConnection.gf_RollbackTrans()
                gf_ImportSmallBalExclListSetup = False
                Exit Function
            End If

            ProgressBar.Increment(1)
            Application.DoEvents()

            ' The main save also writes the per-list audit entries and the user and default
            ' account rows, so this one call covers every table the import touches.
            If Not gf_SaveSmallBalExclListMain(dtblExclListSetup, dtblExclListSetupUserExcel, dtblExclListSetupDefaultExcel) Then
                ProgressBar.Value = 0
                clsConnection.gf_RollbackTrans()
                gf_ImportSmallBalExclListSetup = False
                Exit Function
            End If


            clsConnection.gf_CommitTrans()

            ProgressBar.Value = 100
            Application.DoEvents()

        Catch ex As Exception
            ' An exception from any step, whether Excel or the database, ends here: the message is
            ' shown, Excel is shut down and the result is False.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            clsExtended.gf_KillExcelProcess(xlApp, xlWb)
            gf_ImportSmallBalExclListSetup = False
        End Try
    End Function

    ''' <summary>
    ''' Builds the three in-memory target tables. The setup table holds a list key, a code and a
    ''' description. The user and default tables repeat those three and add the account key, code
    ''' and description, one row per account, so a list with three accounts has three rows there.
    ''' Keys are stored as strings.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblSmallBalExclListMain As DataTable, ByRef dtblSmallBalExclListUser As DataTable, ByRef dtblSmallBalExclListDefault As DataTable)

        With dtblSmallBalExclListMain
            .Columns.Add("Fin_SmallBalExclList_Code", GetType(String))
            .Columns.Add("ExclListCode", Type.GetType("System.String"))
            .Columns.Add("ExclListDesc", Type.GetType("System.String"))
        End With

        With dtblSmallBalExclListUser
            .Columns.Add("Fin_SmallBalExclList_Code", GetType(String))
            .Columns.Add("ExclListCode", Type.GetType("System.String"))
            .Columns.Add("ExclListDesc", Type.GetType("System.String"))
            .Columns.Add("Fin_COA_Code", Type.GetType("System.String"))
            .Columns.Add("COACode", Type.GetType("System.String"))
            .Columns.Add("COADesc", Type.GetType("System.String"))
        End With

        With dtblSmallBalExclListDefault
            .Columns.Add("Fin_SmallBalExclList_Code", GetType(String))
            .Columns.Add("ExclListCode", Type.GetType("System.String"))
            .Columns.Add("ExclListDesc", Type.GetType("System.String"))
            .Columns.Add("Fin_COA_Code", Type.GetType("System.String"))
            .Columns.Add("COACode", Type.GetType("System.String"))
            .Columns.Add("COADesc", Type.GetType("System.String"))
        End With
    End Sub

    ''' <summary>
    ''' Returns True when the dataset has no table, because the check only runs when Tables.Count is
    ''' above zero. The setup sheet needs only the two shared columns.
    ''' </summary>
    Private Function gf_ValidateExcelSmallBalExclListMainColumnName(ByRef lExcelDataset As DataSet) As Boolean

        Try
            gf_ValidateExcelSmallBalExclListMainColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        'Call procedure
                        If Not gf_ValidateExcelSmallBalExclListColumnName(lExcelDataset) Then
                            gf_ValidateExcelSmallBalExclListMainColumnName = False
                            Exit Function
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelSmallBalExclListMainColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' This is the shared header check for the first two columns. The captions must read "code" and
    ''' "description" in any case, and each caption that matches is renamed in place so later code
    ''' can reach it as ExclListCode or ExclListDesc. A sheet with fewer than two columns throws on
    ''' Columns(1), which is caught and returns False.
    ''' </summary>
    Private Function gf_ValidateExcelSmallBalExclListColumnName(ByRef lExcelDataset As DataSet) As Boolean

        Try
            gf_ValidateExcelSmallBalExclListColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Columns(0).Caption.ToString.ToLower <> "code" Then
                            gf_ValidateExcelSmallBalExclListColumnName = False
                        Else
                            .Columns(0).ColumnName = "ExclListCode"
                        End If

                        ' Both columns are checked even when the first one fails. A partly correct
                        ' header still gets its matching column renamed, but the result stays
                        ' False.
                        If .Columns(1).Caption.ToString.ToLower <> "description" Then
                            gf_ValidateExcelSmallBalExclListColumnName = False
                        Else
                            .Columns(1).ColumnName = "ExclListDesc"
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelSmallBalExclListColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' A detail sheet header needs the two shared columns, then "account code" and "account
    ''' description" as its third and fourth columns. The first part that fails returns False
    ''' without checking the rest.
    ''' </summary>
    Private Function gf_ValidateExcelSmallBalExclListUserColumnName(ByRef lExcelDataset As DataSet) As Boolean

        Try
            gf_ValidateExcelSmallBalExclListUserColumnName = True

            ' User
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        'Call procedure
                        If Not gf_ValidateExcelSmallBalExclListColumnName(lExcelDataset) Then
                            gf_ValidateExcelSmallBalExclListUserColumnName = False
                            Exit Function
                        End If

                        If Not gf_ValidateExcelSmallBalExclListAccColumnName(lExcelDataset) Then
                            gf_ValidateExcelSmallBalExclListUserColumnName = False
                            Exit Function
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelSmallBalExclListUserColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Renames columns 2 and 3 to COACode and COADesc when their captions match. A sheet with fewer
    ''' than four columns throws, and the catch turns that into False.
    ''' </summary>
    Private Function gf_ValidateExcelSmallBalExclListAccColumnName(ByRef lExcelDataset As DataSet) As Boolean

        Try
            gf_ValidateExcelSmallBalExclListAccColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Columns(2).Caption.ToString.ToLower <> "account code" Then
                            gf_ValidateExcelSmallBalExclListAccColumnName = False
                        Else
                            .Columns(2).ColumnName = "COACode"
                        End If

                        If .Columns(3).Caption.ToString.ToLower <> "account description" Then
                            gf_ValidateExcelSmallBalExclListAccColumnName = False
                        Else
                            .Columns(3).ColumnName = "COADesc"
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelSmallBalExclListAccColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' This is the same two-part header check as for the user sheet, because the two detail sheets
    ''' share one layout.
    ''' </summary>
    Private Function gf_ValidateExcelSmallBalExclListDefaultColumnName(ByRef lExcelDataset As DataSet) As Boolean

        Try
            gf_ValidateExcelSmallBalExclListDefaultColumnName = True

            ' Default
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        'Call procedure
                        If Not gf_ValidateExcelSmallBalExclListColumnName(lExcelDataset) Then
                            gf_ValidateExcelSmallBalExclListDefaultColumnName = False
                            Exit Function
                        End If

                        If Not gf_ValidateExcelSmallBalExclListAccColumnName(lExcelDataset) Then
                            gf_ValidateExcelSmallBalExclListDefaultColumnName = False
                            Exit Function
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelSmallBalExclListDefaultColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Runs the two-column format check on every setup row. Each problem is added to tblErrorLog,
    ''' and the loop carries on past failing rows so that all problems are collected in one pass.
    ''' </summary>
    Private Function pf_ImportSmallBalExclListMainValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String) As Boolean
        Try
            pf_ImportSmallBalExclListMainValidation = True
            Dim blnContinue As Boolean
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            'Validate Blank
                            For iRowIndex As Integer = 0 To .Rows.Count - 1
                                blnContinue = True
                                If Not pf_ImportSmallBalExclListFirstTwoColExcelValidation(lExcelDataset, iRowIndex, tblErrorLog, sOriWsName) Then
                                    pf_ImportSmallBalExclListMainValidation = False
                                    blnContinue = False
                                End If


                            Next


                        End If

                    End With
                End If
            End With

        Catch ex As Exception
            pf_ImportSmallBalExclListMainValidation = False
        End Try
    End Function

    ''' <summary>Validate the first Two Columns of Small Balance Exclusion List Excel File</summary>
    ''' <param name="lExcelDataset">Excel Dataset</param>
    ''' <param name="iRowIndex">Row Index</param>
    ''' <param name="tblErrorLog">Error Table</param>
    ''' <param name="sOriWsName">Original Worksheet Name</param>
    ''' <returns>Boolean</returns>
    Private Function pf_ImportSmallBalExclListFirstTwoColExcelValidation( _
                                                    ByRef lExcelDataset As DataSet, _
                                                    ByRef iRowIndex As Integer, _
                                                    ByRef tblErrorLog As DataTable, _
                                                    ByRef sOriWsName As String) As Boolean

        ' Checks one row's code and description cells and returns False if any check fails, adding
        ' one error for each failed check, so a single cell can collect several errors. Column
        ' letters A and B, together with the one-based data row position CStr(iRowIndex + 1),
        ' place each message. The number argument and the last text argument go to
        ' ps_ImportRefEntityExcelValidation to form the message.
        Dim sFirstChar As String
        Dim sEntityCode As String
        Dim sLastChar As String
        Try
            pf_ImportSmallBalExclListFirstTwoColExcelValidation = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            'Validate Blank
                            If Trim(IsDBStrNull(.Rows(iRowIndex).Item("ExclListCode"))).Length = 0 Then
                                ' A blank code gets only the blank error, because the length and
                                ' space checks below run only when the trimmed code is not empty.
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", CStr(iRowIndex + 1), sOriWsName, 0, _
                                                                                "Small Balance Exclusion List Code")
                                pf_ImportSmallBalExclListFirstTwoColExcelValidation = False
                            End If

                            If Trim(IsDBStrNull(.Rows(iRowIndex).Item("ExclListCode"))) <> "" Then
                                'Validate Length
                                If Trim(IsDBStrNull(.Rows(iRowIndex).Item("ExclListCode"))).Length > 8 Then
                                    ' The length is tested on the trimmed code, so up to 8
                                    ' characters pass. "SB000001" passes, while "SB0000001" fails
                                    ' with the detail "8".
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", CStr(iRowIndex + 1), sOriWsName, 1, _
                                                                                    "8")
                                    pf_ImportSmallBalExclListFirstTwoColExcelValidation = False
                                End If

                                ' The space test uses the raw cell text, not the trimmed value, so
                                ' a leading or trailing space fails just as an inner one does.
                                ' Both "SB 01" and "SB01 " are flagged.
                                sEntityCode = .Rows(iRowIndex).Item("ExclListCode").ToString

                                'Validation Spacebar
                                If sEntityCode.Contains(" ") Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", CStr(iRowIndex + 1), sOriWsName, 16, _
                                                                                    clsError.resourcesError.GetString("CodeWithSpace"))
                                    pf_ImportSmallBalExclListFirstTwoColExcelValidation = False
                                End If
                            End If

                            ' The description follows the same order: the blank check first, then
                            ' the other rules. The 100-character limit is also measured after
                            ' trimming.
                            If Trim(IsDBStrNull(.Rows(iRowIndex).Item("ExclListDesc"))).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(iRowIndex + 1), sOriWsName, 0, _
                                                                                "Small Balance Exclusion List Description")
                                pf_ImportSmallBalExclListFirstTwoColExcelValidation = False
                            End If

                            If Trim(IsDBStrNull(.Rows(iRowIndex).Item("ExclListDesc"))) <> "" Then
                                'Validate Length
                                If Trim(IsDBStrNull(.Rows(iRowIndex).Item("ExclListDesc"))).Length > 100 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(iRowIndex + 1), sOriWsName, 1, _
                                                                                    "100")
                                    pf_ImportSmallBalExclListFirstTwoColExcelValidation = False
                                End If

                                'Validate First Character
                                sFirstChar = .Rows(iRowIndex).Item("ExclListDesc").ToString.Substring(0, 1)
                                ' The first and last character tests use the raw text, so " Petty
                                ' cash" fails the first test and "Petty cash " fails the last,
                                ' even though their trimmed lengths pass. Substring cannot fail
                                ' here, because the enclosing test guarantees at least one
                                ' non-space character.
                                If sFirstChar = " " Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(iRowIndex + 1), sOriWsName, 2, _
                                                                                            "Small Balance Exclusion List Description")
                                    pf_ImportSmallBalExclListFirstTwoColExcelValidation = False
                                End If

                                'Validate last Character
                                sLastChar = .Rows(iRowIndex).Item("ExclListDesc").ToString.Substring(.Rows(iRowIndex).Item("ExclListDesc").ToString.Length - 1, 1)
                                If sLastChar = " " Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(iRowIndex + 1), sOriWsName, 43, _
                                                                                    "Small Balance Exclusion List Description")
                                    pf_ImportSmallBalExclListFirstTwoColExcelValidation = False
                                End If
                            End If

                        End If

                    End With
                End If
            End With
        Catch ex As Exception
            pf_ImportSmallBalExclListFirstTwoColExcelValidation = False
        End Try

    End Function

#Region " Validation for User "
    ''' <summary>
    ''' Checks each user sheet row twice: the shared code and description checks, then the blank
    ''' checks on the account cells. Both checks run on every row, so one row can report errors in
    ''' all four columns.
    ''' </summary>
    Private Function pf_ImportSmallBalExclListUserExcelValidation(ByRef lExcelDataset As DataSet, _
                                                            ByRef tblErrorLog As DataTable, ByRef sOriWsName As String) As Boolean
        Dim blnContinue As Boolean
        Try
            pf_ImportSmallBalExclListUserExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            'Validate Blank
                            For iRowIndex As Integer = 0 To .Rows.Count - 1
                                blnContinue = True
                                If Not pf_ImportSmallBalExclListFirstTwoColExcelValidation(lExcelDataset, iRowIndex, tblErrorLog, sOriWsName) Then
                                    pf_ImportSmallBalExclListUserExcelValidation = False
                                    blnContinue = False
                                End If

                                'validate Account
                                If Not pf_ImportSmallBalExclListAccCodeDescColExcelValidation(lExcelDataset, iRowIndex, tblErrorLog, _
                                                                            sOriWsName, blnContinue) Then
                                    pf_ImportSmallBalExclListUserExcelValidation = False
                                    blnContinue = False
                                End If


                            Next

                        End If

                    End With
                End If
            End With


        Catch ex As Exception
            pf_ImportSmallBalExclListUserExcelValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Only blank checks apply to the account cells in columns C and D here. Whether the account
    ''' exists under the right filter is decided later by gf_ValidatedCOA in stage two.
    ''' </summary>
    Private Function pf_ImportSmallBalExclListAccCodeDescColExcelValidation( _
                                                    ByRef lExcelDataset As DataSet, _
                                                    ByRef iRowIndex As Integer, _
                                                    ByRef tblErrorLog As DataTable, _
                                                    ByRef sOriWsName As String, _
                                                    ByRef blnContinue As Boolean) As Boolean
        Try
            pf_ImportSmallBalExclListAccCodeDescColExcelValidation = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            'Validate Blank
                            If Trim(IsDBStrNull(.Rows(iRowIndex).Item("COACode"))).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(iRowIndex + 1), sOriWsName, 0, _
                                                                                "Account Code")
                                pf_ImportSmallBalExclListAccCodeDescColExcelValidation = False
                                ' The ByRef blnContinue is lowered here as well, but each caller
                                ' resets it at the start of every row.
                                blnContinue = False
                            End If

                            If Trim(IsDBStrNull(.Rows(iRowIndex).Item("COADesc"))).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", CStr(iRowIndex + 1), sOriWsName, 0, _
                                                                                "Account Description")
                                pf_ImportSmallBalExclListAccCodeDescColExcelValidation = False
                                blnContinue = False
                            End If

                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            pf_ImportSmallBalExclListAccCodeDescColExcelValidation = False
        End Try
    End Function
#End Region

#Region " Validation for Default "
    ''' <summary>
    ''' Runs the same per-row checks on the default sheet. sOriWsName carries the default sheet name
    ''' into each message.
    ''' </summary>
    Private Function pf_ImportSmallBalExclListDefaultExcelValidation(ByRef lExcelDataset As DataSet, _
                                                            ByRef tblErrorLog As DataTable, ByRef sOriWsName As String) As Boolean
        Dim blnContinue As Boolean
        Try
            pf_ImportSmallBalExclListDefaultExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            'Validate Blank
                            For iRowIndex As Integer = 0 To .Rows.Count - 1
                                blnContinue = True

                                If Not pf_ImportSmallBalExclListFirstTwoColExcelValidation(lExcelDataset, iRowIndex, tblErrorLog, sOriWsName) Then
                                    pf_ImportSmallBalExclListDefaultExcelValidation = False
                                    blnContinue = False
                                End If

                                'validate Account
                                If Not pf_ImportSmallBalExclListAccCodeDescColExcelValidation(lExcelDataset, iRowIndex, tblErrorLog, _
                                                                            sOriWsName, blnContinue) Then
                                    pf_ImportSmallBalExclListDefaultExcelValidation = False
                                    blnContinue = False
                                End If
                            Next

                        End If

                    End With
                End If
            End With
        Catch ex As Exception
            pf_ImportSmallBalExclListDefaultExcelValidation = False
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Stage two for the setup sheet. Each row goes through the common database and duplicate
    ''' checks against the rows accepted so far, and only passing rows are added to
    ''' dtblSmallBalExclListMain. Rows are accepted in order, so a later row is judged against
    ''' earlier accepted rows and never the other way round.
    ''' </summary>
    Private Function gf_ValidatedImportSmallBalExclListMainExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, _
                                                   ByRef sOriWsName As String, _
                                                   ByRef dtblSmallBalExclListMain As DataTable) As Boolean
        Try
            gf_ValidatedImportSmallBalExclListMainExcel = True
            Dim blnContinue As Boolean
            Dim sFin_SmallBalExclList_Code As String
            Dim rowMain As DataRow

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            'Validate Blank
                            For iRowIndex As Integer = 0 To .Rows.Count - 1
                                blnContinue = True
                                ' The key is reset for each row because the common check writes it
                                ' only when a saved list matches. Without this reset, a new list
                                ' would inherit the previous row's key.
                                sFin_SmallBalExclList_Code = ""

                                ' Passing True for blnAllowOneSetupRecordRowOnly means the same
                                ' code and description may appear only once on the setup sheet.
                                ' The detail sheets pass False because they repeat the pair once
                                ' per account.
                                If Not Me.gf_ValidatedImportSmallBalExclListExcelCommon(lExcelDataset, iRowIndex, blnContinue, _
                                                                          sFin_SmallBalExclList_Code, tblErrorLog, _
                                                                          sOriWsName, dtblSmallBalExclListMain, _
                                                                            True) Then
                                    gf_ValidatedImportSmallBalExclListMainExcel = False
                                End If

                                If blnContinue Then
                                    rowMain = dtblSmallBalExclListMain.NewRow

                                    rowMain("Fin_SmallBalExclList_Code") = sFin_SmallBalExclList_Code
                                    ' Trimmed values are stored here, so every later comparison
                                    ' and the save see codes and descriptions without leading or
                                    ' trailing spaces.
                                    rowMain("ExclListCode") = Trim(.Rows(iRowIndex).Item("ExclListCode"))
                                    rowMain("ExclListDesc") = Trim(.Rows(iRowIndex).Item("ExclListDesc"))

                                    dtblSmallBalExclListMain.Rows.Add(rowMain)

                                End If

                            Next

                        End If

                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportSmallBalExclListMainExcel = False
        End Try
    End Function

    ''' <summary>Perform some Common Validation</summary>
    ''' <param name="lExcelDataset">Excel Dataset</param>
    ''' <param name="iRowIndex">Row Index</param>
    ''' <param name="sOriWsName">Original Worksheet Name</param>
    ''' <param name="sFin_SmallBalExclList_Code">Small Balance Exclusion List Code</param>
    ''' <param name="blnAllowOneSetupRecordRowOnly">Is Setup Sheet allow one record row only? / Main / User / COA Setup If True</param>
    ''' <returns>Boolean</returns>
    Private Function gf_ValidatedImportSmallBalExclListExcelCommon(ByRef lExcelDataset As DataSet, ByRef iRowIndex As Integer, _
                                                              ByRef blnContinue As Boolean, _
                                                              ByRef sFin_SmallBalExclList_Code As String, _
                                                              ByRef tblErrorLog As DataTable, _
                                                              ByRef sOriWsName As String, _
                                                              ByRef dtblSmallBalExclListMain As DataTable, _
                                                              ByRef blnAllowOneSetupRecordRowOnly As Boolean) As Boolean

        ' Decides whether a row's code and description may be imported, using the database and the
        ' rows already accepted into dtblSmallBalExclListMain, which is the setup, user or default
        ' table depending on the caller. It first asks the database for an exact code and
        ' description match; when one exists, its key comes back in sFin_SmallBalExclList_Code and
        ' the conflict checks are skipped. Each failure logs one message and lowers blnContinue,
        ' which skips the remaining checks for that row.
        Dim strTmpCode, strTmpDesc As String
        Dim sexclListRT() As DataRow
        Dim sCode, sDesc As String
        Dim sCodeE, sDescE As String
        Dim strSQL As String

        Dim involveRT() As DataRow
        Dim sCodeI, sDescI As String

        Try
            gf_ValidatedImportSmallBalExclListExcelCommon = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            'Validate Special
                            Me.gf_ValidatedSmallBalExclListCode(Trim(.Rows(iRowIndex).Item("ExclListCode")), Trim(.Rows(iRowIndex).Item("ExclListDesc")), _
                                                         sFin_SmallBalExclList_Code)

                            ' A new list's code must not already be saved with a different
                            ' description. For example, if the database holds "SB01" / "Cash", a
                            ' row "SB01" / "Bank" finds no exact match, so its key stays empty.
                            ' This query then finds the "Cash" record, and the row gets message 12
                            ' on column A.
                            If sFin_SmallBalExclList_Code = "" Then
                                If Me.gf_ValidatedSmallBalExclListCodeDuplicated(Trim(.Rows(iRowIndex).Item("ExclListCode")), Trim(.Rows(iRowIndex).Item("ExclListDesc"))) = True Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", CStr(iRowIndex + 1), sOriWsName, _
                                                                                            12, "Small Balance Exclusion List")
                                    gf_ValidatedImportSmallBalExclListExcelCommon = False
                                    blnContinue = False
                                End If
                            End If

                            'Validate Description
                            If blnContinue Then
                                If sFin_SmallBalExclList_Code = "" Then

                                    ' This is the mirror check: the description must not already
                                    ' be saved under a different code. While "SB01" / "Cash"
                                    ' exists, a row "SB02" / "Cash" is rejected on column B.
                                    If Me.gf_ValidatedSmallBalExclListCodeDescDuplicated(Trim(.Rows(iRowIndex).Item("ExclListCode")), Trim(.Rows(iRowIndex).Item("ExclListDesc"))) = True Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(iRowIndex + 1), sOriWsName, _
                                                                                               13, "Small Balance Exclusion List")
                                        gf_ValidatedImportSmallBalExclListExcelCommon = False
                                        blnContinue = False
                                    End If


                                End If
                            End If

                            If blnContinue Then
                                If sFin_SmallBalExclList_Code = "" Then
                                    'Check Duplication in excel 
                                    If dtblSmallBalExclListMain.Rows.Count > 0 Then

                                        ' These in-table checks repeat the two conflict checks
                                        ' against rows accepted earlier in this import, which the
                                        ' database cannot see yet. Single quotes are doubled
                                        ' because the values sit inside quoted literals in the
                                        ' Select filter, so "Bob's" becomes "Bob''s".
                                        sCode = Trim(.Rows(iRowIndex).Item("ExclListCode"))
                                        sCode = sCode.Replace("'", "''")
                                        sDesc = Trim(.Rows(iRowIndex).Item("ExclListDesc"))
                                        sDesc = sDesc.Replace("'", "''")
                                        ' The same code with a different description among the
                                        ' accepted rows fails on column A. For example, if an
                                        ' earlier row accepted "SB05" / "Misc", a later "SB05" /
                                        ' "Misc items" matches this filter.
                                        sexclListRT = dtblSmallBalExclListMain.Select("ExclListCode = '" & sCode & "'" & " AND " & "ExclListDesc <> '" & sDesc & "'")

                                        If sexclListRT.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", CStr(iRowIndex + 1), sOriWsName, _
                                                                                                        14, "Small Balance Exclusion List")
                                            gf_ValidatedImportSmallBalExclListExcelCommon = False
                                            blnContinue = False
                                        End If
                                    End If
                                End If
                            End If

                            'Check Duplication in excel 
                            If blnContinue Then
                                ' These in-table checks run only for new lists. A row whose exact
                                ' pair already exists in the database skips them.
                                If sFin_SmallBalExclList_Code = "" Then
                                    If dtblSmallBalExclListMain.Rows.Count > 0 Then

                                        sCodeE = Trim(.Rows(iRowIndex).Item("ExclListCode"))
                                        sCodeE = sCodeE.Replace("'", "''")
                                        sDescE = Trim(.Rows(iRowIndex).Item("ExclListDesc"))
                                        sDescE = sDescE.Replace("'", "''")
                                        ' The same description under a different code among the
                                        ' accepted rows fails on column B.
                                        sexclListRT = dtblSmallBalExclListMain.Select("ExclListCode <> '" & sCodeE & "'" & " AND " & "ExclListDesc = '" & sDescE & "'")

                                        If sexclListRT.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(iRowIndex + 1), sOriWsName, _
                                                                                                        15, "Small Balance Exclusion List")
                                            gf_ValidatedImportSmallBalExclListExcelCommon = False
                                            blnContinue = False
                                        End If
                                    End If
                                End If
                            End If

                            ' Only the setup sheet sets this flag. The check runs whether or not
                            ' the list already exists, so an exact repeat of a code and
                            ' description on the setup sheet always fails on column A, even for a
                            ' saved list.
                            If blnAllowOneSetupRecordRowOnly Then
                                If blnContinue Then

                                    'Check Duplication in excel
                                    If dtblSmallBalExclListMain.Rows.Count > 0 Then

                                        sCodeI = Trim(.Rows(iRowIndex).Item("ExclListCode"))
                                        sCodeI = sCodeI.Replace("'", "''")
                                        sDescI = Trim(.Rows(iRowIndex).Item("ExclListDesc"))
                                        sDescI = sDescI.Replace("'", "''")
                                        involveRT = dtblSmallBalExclListMain.Select("ExclListCode = '" & sCodeI & "'" & " AND " & "ExclListDesc = '" & sDescI & "'")

                                        If involveRT.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", CStr(iRowIndex + 1), sOriWsName, _
                                                                                                        5, "Small Balance Exclusion List")
                                            gf_ValidatedImportSmallBalExclListExcelCommon = False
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
            gf_ValidatedImportSmallBalExclListExcelCommon = False
        End Try
    End Function

    ''' <summary>
    ''' Stage two for the user sheet. A row passes only if four things hold: its code and
    ''' description pair is among the accepted setup rows; it passes the common checks against
    ''' earlier user rows; gf_ValidatedCOA finds its account with type 0; and it does not repeat an
    ''' account already accepted for the same list. A passing row carries both the list key and the
    ''' account key into dtblSmallBalExclListUser.
    ''' </summary>
    Private Function gf_ValidatedImportSmallBalExclListUserExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, _
                                                   ByRef sOriWsName As String, _
                                                   ByRef strExclListSetupWSName As String, _
                                                   ByRef dtblSmallBalExclListMain As DataTable, _
                                                   ByRef dtblSmallBalExclListUser As DataTable) As Boolean
        Try
            gf_ValidatedImportSmallBalExclListUserExcel = True

            Dim blnContinue As Boolean

            Dim sFin_SmallBalExclList_Code As String
            Dim sCOAFin As String
            Dim sCOACode As String
            Dim sCOADesc As String
            Dim iFinSrcModuleCode As Integer

            Dim sexclListRT() As DataRow
            Dim sCodeU, sDescU, sfincoasCode As String
            Dim sCodeEU, sDescEU As String
            Dim rowUser As DataRow

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            'Validate Blank
                            For iRowIndex As Integer = 0 To .Rows.Count - 1
                                ' blnContinue, the list key and the account key restart for every
                                ' row. Each later step runs only while blnContinue is still True,
                                ' so a rejected row stops at its first failing step.
                                blnContinue = True

                                sFin_SmallBalExclList_Code = ""
                                sCOAFin = ""

                                'Perform common validation
                                If Not gf_ValidatedImportSmallBalExclListDetailMainExcel(lExcelDataset, tblErrorLog, sOriWsName, strExclListSetupWSName, _
                                                                             dtblSmallBalExclListMain, iRowIndex, blnContinue) Then

                                    gf_ValidatedImportSmallBalExclListUserExcel = False
                                    blnContinue = False
                                End If

                                ' Passing False for the one-row flag lets the same list appear on
                                ' many user rows, one per account, while conflicting pairs are
                                ' still rejected.
                                If blnContinue Then
                                    'Perform common validation
                                    If Not Me.gf_ValidatedImportSmallBalExclListExcelCommon(lExcelDataset, iRowIndex, blnContinue, _
                                                                      sFin_SmallBalExclList_Code, tblErrorLog, _
                                                                      sOriWsName, dtblSmallBalExclListUser, False) Then
                                        gf_ValidatedImportSmallBalExclListUserExcel = False
                                        blnContinue = False
                                    End If

                                End If

                                If blnContinue Then
                                    sCOACode = Trim(.Rows(iRowIndex).Item("COACode"))
                                    sCOADesc = Trim(.Rows(iRowIndex).Item("COADesc"))
                                    ' Type 0 applies the account filter for the user-defined
                                    ' sheet, whereas the default sheet passes 1. When the lookup
                                    ' fails, both account cells get message 66.
                                    iFinSrcModuleCode = 0
                                    If Not gf_ValidatedCOA(sCOACode, sCOADesc, iFinSrcModuleCode, sCOAFin) Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(iRowIndex + 1), sOriWsName, 66, "")
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", CStr(iRowIndex + 1), sOriWsName, 66, "")
                                        gf_ValidatedImportSmallBalExclListUserExcel = False
                                        blnContinue = False
                                    End If
                                End If

                                If blnContinue Then
                                    'Check Duplication in excel 
                                    If dtblSmallBalExclListUser.Rows.Count > 0 Then


                                        sCodeU = Trim(.Rows(iRowIndex).Item("ExclListCode"))
                                        sCodeU = sCodeU.Replace("'", "''")
                                        sDescU = Trim(.Rows(iRowIndex).Item("ExclListDesc"))
                                        sDescU = sDescU.Replace("'", "''")
                                        ' An exact repeat of the list code, description and
                                        ' account key among the accepted user rows fails on column
                                        ' C with message 67. The same account under a different
                                        ' list is allowed.
                                        sfincoasCode = sCOAFin
                                        sexclListRT = dtblSmallBalExclListUser.Select("ExclListCode = '" & sCodeU & "'" & " AND " & "ExclListDesc = '" & sDescU & "'" _
                                                                                & " AND " & "Fin_COA_Code = '" & sfincoasCode & "'")

                                        If sexclListRT.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(iRowIndex + 1), sOriWsName, _
                                                                                                        67, "")
                                            gf_ValidatedImportSmallBalExclListUserExcel = False
                                            blnContinue = False
                                        End If
                                    End If
                                End If

                                ' The accepted row keeps the key of an existing list, or an empty
                                ' string for a new list. The save later replaces empty keys with
                                ' the key returned by the insert.
                                If blnContinue Then
                                    rowUser = dtblSmallBalExclListUser.NewRow

                                    rowUser("Fin_SmallBalExclList_Code") = sFin_SmallBalExclList_Code
                                    rowUser("ExclListCode") = Trim(.Rows(iRowIndex).Item("ExclListCode"))
                                    rowUser("ExclListDesc") = Trim(.Rows(iRowIndex).Item("ExclListDesc"))
                                    rowUser("Fin_COA_Code") = sCOAFin
                                    rowUser("COACode") = Trim(.Rows(iRowIndex).Item("COACode"))
                                    rowUser("COADesc") = Trim(.Rows(iRowIndex).Item("COADesc"))

                                    dtblSmallBalExclListUser.Rows.Add(rowUser)

                                End If

                            Next

                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportSmallBalExclListUserExcel = False
        End Try

    End Function


    ''' <summary>
    ''' Confirms that a detail row's code and description pair is among the accepted setup rows. On
    ''' failure it logs the same message, naming the setup sheet, on both column A and column B.
    ''' When the setup table is empty the check is skipped and the row passes.
    ''' </summary>
    Private Function gf_ValidatedImportSmallBalExclListDetailMainExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, _
                                                   ByRef sOriWsName As String, ByRef strExclListSetupWSName As String, ByRef dtblSmallBalExclListMain As DataTable, _
                                                   ByRef iRowIndex As Integer, ByRef blnContinue As Boolean) As Boolean
        Try
            gf_ValidatedImportSmallBalExclListDetailMainExcel = True

            Dim sexclListRT() As DataRow
            Dim sCodeU, sDescU As String

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            'select datarows to check that the Small Bal Excl List code exists via ExclListCode and ExclListDesc
                            If dtblSmallBalExclListMain.Rows.Count > 0 Then

                                sCodeU = Trim(.Rows(iRowIndex).Item("ExclListCode"))
                                sCodeU = sCodeU.Replace("'", "''")
                                sDescU = Trim(.Rows(iRowIndex).Item("ExclListDesc"))
                                sDescU = sDescU.Replace("'", "''")
                                sexclListRT = dtblSmallBalExclListMain.Select("ExclListCode = '" & sCodeU & "'" & " AND " & "ExclListDesc = '" & sDescU & "'")


                                If sexclListRT.Length = 0 Then
                                    gf_ValidatedImportSmallBalExclListDetailMainExcel = False
                                    blnContinue = False

                                    Dim strMessage As String
                                    strMessage = "This RJE setup was not found in " & """" & strExclListSetupWSName & """" & " worksheet"

                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", CStr(iRowIndex + 1), sOriWsName, _
                                                                                                16, strMessage)

                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(iRowIndex + 1), sOriWsName, _
                                                                                                16, strMessage)

                                End If
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportSmallBalExclListDetailMainExcel = False
        End Try

    End Function

    ''' <summary>
    ''' Runs the same stage-two steps as for the user sheet, with two differences: the account
    ''' lookup uses type 1, and a failed lookup reports message 68. Accepted rows go into
    ''' dtblSmallBalExclListDefault.
    ''' </summary>
    Private Function gf_ValidatedImportSmallBalExclListDefaultExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, _
                                                  ByRef sOriWsName As String, _
                                                  ByRef strExclListSetupWSName As String, _
                                                  ByRef dtblSmallBalExclListMain As DataTable, _
                                                  ByRef dtblSmallBalExclListDefault As DataTable) As Boolean
        Try
            gf_ValidatedImportSmallBalExclListDefaultExcel = True

            Dim blnContinue As Boolean

            Dim sFin_ExclList_Code As String
            Dim sCOAFin As String
            Dim sCOACode As String
            Dim sCOADesc As String
            Dim iFinSrcModuleCode As Integer

            Dim sexclListRT() As DataRow
            Dim sCodeU, sDescU, sfincoasCode As String
            Dim sCodeEU, sDescEU As String
            Dim rowUser As DataRow

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            'Validate Blank
                            For iRowIndex As Integer = 0 To .Rows.Count - 1
                                blnContinue = True

                                sFin_ExclList_Code = ""
                                sCOAFin = ""

                                'Perform common validation
                                If Not gf_ValidatedImportSmallBalExclListDetailMainExcel(lExcelDataset, tblErrorLog, sOriWsName, strExclListSetupWSName, _
                                                                             dtblSmallBalExclListMain, iRowIndex, blnContinue) Then

                                    gf_ValidatedImportSmallBalExclListDefaultExcel = False
                                    blnContinue = False
                                End If

                                If blnContinue Then
                                    'Perform common validation
                                    If Not Me.gf_ValidatedImportSmallBalExclListExcelCommon(lExcelDataset, iRowIndex, blnContinue, _
                                                                      sFin_ExclList_Code, tblErrorLog, _
                                                                      sOriWsName, dtblSmallBalExclListDefault, False) Then
                                        gf_ValidatedImportSmallBalExclListDefaultExcel = False
                                        blnContinue = False
                                    End If

                                End If

                                If blnContinue Then
                                    sCOACode = Trim(.Rows(iRowIndex).Item("COACode"))
                                    sCOADesc = Trim(.Rows(iRowIndex).Item("COADesc"))
                                    ' Type 1 selects the default-sheet account filter in
                                    ' gf_ValidatedCOA.
                                    iFinSrcModuleCode = 1
                                    If Not gf_ValidatedCOA(sCOACode, sCOADesc, iFinSrcModuleCode, sCOAFin) Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(iRowIndex + 1), sOriWsName, 68, "")
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", CStr(iRowIndex + 1), sOriWsName, 68, "")
                                        gf_ValidatedImportSmallBalExclListDefaultExcel = False
                                        blnContinue = False
                                    End If
                                End If

                                If blnContinue Then
                                    'Check Duplication in excel 
                                    If dtblSmallBalExclListDefault.Rows.Count > 0 Then

                                        sCodeU = Trim(.Rows(iRowIndex).Item("ExclListCode"))
                                        sCodeU = sCodeU.Replace("'", "''")
                                        sDescU = Trim(.Rows(iRowIndex).Item("ExclListDesc"))
                                        sDescU = sDescU.Replace("'", "''")
                                        sfincoasCode = sCOAFin
                                        sexclListRT = dtblSmallBalExclListDefault.Select("ExclListCode = '" & sCodeU & "'" & " AND " & "ExclListDesc = '" & sDescU & "'" _
                                                                                & " AND " & "Fin_COA_Code = '" & sfincoasCode & "'")

                                        If sexclListRT.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(iRowIndex + 1), sOriWsName, _
                                                                                                        67, "")
                                            gf_ValidatedImportSmallBalExclListDefaultExcel = False
                                            blnContinue = False
                                        End If
                                    End If
                                End If

                                If blnContinue Then
                                    rowUser = dtblSmallBalExclListDefault.NewRow

                                    rowUser("Fin_SmallBalExclList_Code") = sFin_ExclList_Code
                                    rowUser("ExclListCode") = Trim(.Rows(iRowIndex).Item("ExclListCode"))
                                    rowUser("ExclListDesc") = Trim(.Rows(iRowIndex).Item("ExclListDesc"))
                                    rowUser("Fin_COA_Code") = sCOAFin
                                    rowUser("COACode") = Trim(.Rows(iRowIndex).Item("COACode"))
                                    rowUser("COADesc") = Trim(.Rows(iRowIndex).Item("COADesc"))

                                    dtblSmallBalExclListDefault.Rows.Add(rowUser)

                                End If

                            Next

                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportSmallBalExclListDefaultExcel = False
        End Try

    End Function


    ''' <summary>
    ''' Stage three. For each accepted setup row, it counts the matching code and description pairs
    ''' in the user and default tables. A setup row with no match in either table gets an error on
    ''' column A of the setup sheet, while one account on either sheet is enough. For example, setup
    ''' row "SB01" / "Cash" with two user rows and no default rows gives iUser 2 and iDefault 0, and
    ''' it passes.
    ''' </summary>
    Private Function gf_ValidatedImpSmallBalExclListDetailExcel(ByRef dtblSmallBalExclListMain As DataTable, ByRef dtblSmallBalExclListUser As DataTable, _
                                                        ByRef dtblSmallBalExclListDefault As DataTable, ByRef tblErrorLog As DataTable, _
                                                        ByRef strExclListSetupWSName As String, ByRef strExclListUserWSName As String, _
                                                        ByRef strExclListDefaultWSName As String) As Boolean

        Dim iUser As Integer
        Dim iDefault As Integer
        Dim blnContinue As Boolean
        Dim sCodeUser() As DataRow
        Dim sCodeDefault() As DataRow
        Dim sCodeU, sDescU, sCodeD, sDescD As String
        Dim strMsg As String
        Try
            gf_ValidatedImpSmallBalExclListDetailExcel = True

            ' Validate Small Bal Excl List Code in excel
            With dtblSmallBalExclListMain
                If .Rows.Count > 0 Then
                    For iRowIndex As Integer = 0 To .Rows.Count - 1
                        blnContinue = True
                        sCodeU = ""
                        sDescU = ""

                        iUser = 0
                        iDefault = 0

                        ' These untrimmed reads are replaced below whenever a detail table has
                        ' rows. They only stand when both detail tables are empty, and in that
                        ' case both counts stay at zero.
                        sCodeU = .Rows(iRowIndex).Item("ExclListCode")
                        sDescU = .Rows(iRowIndex).Item("ExclListDesc")

                        If dtblSmallBalExclListUser.Rows.Count > 0 Then
                            sCodeU = Trim(.Rows(iRowIndex).Item("ExclListCode"))
                            sCodeU = sCodeU.Replace("'", "''")
                            sDescU = Trim(.Rows(iRowIndex).Item("ExclListDesc"))
                            sDescU = sDescU.Replace("'", "''")

                            sCodeUser = dtblSmallBalExclListUser.Select("ExclListCode = '" & sCodeU & "'" & " AND " & "ExclListDesc = '" & sDescU & "'")

                            If sCodeUser.Length > 0 Then

                                iUser = sCodeUser.Length
                            End If
                        End If

                        If dtblSmallBalExclListDefault.Rows.Count > 0 Then
                            sCodeD = Trim(.Rows(iRowIndex).Item("ExclListCode"))
                            sCodeD = sCodeD.Replace("'", "''")
                            sDescD = Trim(.Rows(iRowIndex).Item("ExclListDesc"))
                            sDescD = sDescD.Replace("'", "''")
                            sCodeDefault = dtblSmallBalExclListDefault.Select("ExclListCode = '" & sCodeD & "'" & " AND " & "ExclListDesc = '" & sDescD & "'")

                            If sCodeDefault.Length > 0 Then
                                iDefault = sCodeDefault.Length
                            End If
                        End If

                        Dim iAllowImportCount As Integer = 0
                        iAllowImportCount = iUser + iDefault

                        ' The row number in this message is the setup table index plus one,
                        ' counted over the accepted setup rows only.
                        If iAllowImportCount = 0 Then
                            strMsg = "Import failed due to no account was selected for this Exclusion List Setup in both " & """" & strExclListUserWSName & """" & _
                                           " and " & """" & strExclListDefaultWSName & """" & " worksheets"

                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", CStr(iRowIndex + 1), strExclListSetupWSName, _
                                16, strMsg)


                            gf_ValidatedImpSmallBalExclListDetailExcel = False
                            blnContinue = False

                            Continue For
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImpSmallBalExclListDetailExcel = False
        End Try
    End Function


    ''' <summary>Validate Small Balance Exclusion List Code in Excel</summary>
    ''' <param name="sCode">Code</param>
    ''' <param name="sDesc">Desc</param>
    ''' <param name="sFin_RJE_Setup_Code">Result Small Balance Exclusion List_Code</param>
    ''' <returns>Boolean</returns>
    Private Function gf_ValidatedSmallBalExclListCode(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_RJE_Setup_Code As String) As Boolean

        ' Looks up a saved list by exact code and description within the current group. When it
        ' finds one, it writes the first matching row's key into the third argument and returns
        ' True. On no match the argument keeps whatever the caller set, and every caller sets it
        ' to an empty string first. Callers read that argument, not the return value.
        Try
            gf_ValidatedSmallBalExclListCode = False
            Dim strSQL As String = ""
            Dim lDS As DataSet = New DataSet
            Dim sNewCode, sNewDesc As String


            ' Quotes are doubled because the values are joined into SQL string literals, so
            ' "O'Neil" is sent as 'O''Neil'.
            sNewCode = sCode
            sNewCode = sNewCode.Replace("'", "''")
            sNewDesc = sDesc
            sNewDesc = sNewDesc.Replace("'", "''")

            ' WITH (NOLOCK) reads without waiting for locks, so it can also see uncommitted rows
            ' from another session.
            strSQL = "SELECT Fin_SmallBalExclList_Code " & _
                     "FROM M_SmallBalExclList_Main WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & GroupId & "'" & _
                     " AND Code = '" & sNewCode & "'" & _
                     " AND Description = '" & sNewDesc & "'"

            lDS = clsConnection.gf_ExecuteDataset(strSQL)
            With lDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_RJE_Setup_Code = .Rows(0).Item("Fin_SmallBalExclList_Code")
                            gf_ValidatedSmallBalExclListCode = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedSmallBalExclListCode = False
        End Try

    End Function

    ''' <summary>
    ''' Check duplication Code
    ''' </summary>
    ''' <param name="sCode">Code</param>
    ''' <param name="sDesc">Desc</param>
    ''' <returns>Boolean</returns>
    Private Function gf_ValidatedSmallBalExclListCodeDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        ' Returns True when any saved list in the group has this code with a different
        ' description. A failed query returns False, which lets the row through this check.
        Try
            gf_ValidatedSmallBalExclListCodeDuplicated = False
            Dim strSQL As String = ""
            Dim lDS As DataSet = New DataSet
            Dim sNewCode, sNewDesc As String

            sNewCode = sCode
            sNewCode = sNewCode.Replace("'", "''")
            sNewDesc = sDesc
            sNewDesc = sNewDesc.Replace("'", "''")

            strSQL = "SELECT * " & _
                     "FROM M_SmallBalExclList_Main WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & GroupId & "'" & _
                     " AND Code = '" & sNewCode & "'" & _
                     " AND       Description <> '" & sNewDesc & "'"

            lDS = clsConnection.gf_ExecuteDataset(strSQL)
            With lDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedSmallBalExclListCodeDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedSmallBalExclListCodeDuplicated = False
        End Try
    End Function

    ''' <summary>
    ''' Check duplication Desc
    ''' </summary>
    ''' <param name="sCode">Code</param>
    ''' <param name="sDesc">Desc</param>
    ''' <returns>Boolean</returns>
    Private Function gf_ValidatedSmallBalExclListCodeDescDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        ' Returns True when any saved list in the group has this description under a different
        ' code. As in the code check, a failed query counts as no conflict.
        Try
            gf_ValidatedSmallBalExclListCodeDescDuplicated = False
            Dim strSQL As String = ""
            Dim lDS As DataSet = New DataSet
            Dim sNewCode, sNewDesc As String


            sNewCode = sCode
            sNewCode = sNewCode.Replace("'", "''")
            sNewDesc = sDesc
            sNewDesc = sNewDesc.Replace("'", "''")

            strSQL = "SELECT * " & _
                     "FROM M_SmallBalExclList_Main WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & GroupId & "'" & _
                     " AND Code <> '" & sNewCode & "'" & _
                     " AND       Description = '" & sNewDesc & "'"

            lDS = clsConnection.gf_ExecuteDataset(strSQL)
            With lDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedSmallBalExclListCodeDescDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedSmallBalExclListCodeDescDuplicated = False
        End Try
    End Function

    ''' <summary>Validate COA Code in Excel</summary>
    ''' <param name="sCode">Code</param>
    ''' <param name="sDesc">Desc</param>
    ''' <param name="iType">0 = Main, 1 = Default</param>
    ''' <param name="sFinCode">Account Code</param>
    ''' <returns>Boolean</returns>
    Private Function gf_ValidatedCOA(ByRef sCode As String, ByRef sDesc As String, ByRef iType As Integer, ByRef sFinCode As String) As Boolean
        ' Finds a level-four account by exact code and description within the group. The query
        ' inner-joins levels three, two and one and both cash-flow category tables, so an account
        ' missing any of those links is not found. On success, the first row's Fin_COA_Code goes
        ' into sFinCode.
        Try
            gf_ValidatedCOA = False
            Dim strSQL As String = ""
            Dim strWhere As String = ""
            Dim lDS As DataSet = New DataSet
            Dim sCode1, sDesc1 As String
            sCode1 = sCode
            sCode1 = sCode1.Replace("'", "''")
            sDesc1 = sDesc
            sDesc1 = sDesc1.Replace("'", "''")

            strSQL = "SELECT * " & _
                     "FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                     "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                     "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                     "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                     "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                     "     INNER JOIN M_CashFlow_SubCategory E WITH (NOLOCK) ON A.Fin_SubCategoryCode = E.Fin_SubCategoryCode " & _
                     "     INNER JOIN M_CashFlow_MainCategory F WITH (NOLOCK) ON E.Fin_MainCategoryCode = F.Fin_MainCategoryCode " & _
                     "WHERE A.GroupCode = '" & GroupId & "'" & _
                     " AND COA_Code = '" & sCode1 & "'" & _
                     " AND A.Description = '" & sDesc1 & "'"

            ' Type 0, for the user sheet, requires a MainCategoryCode other than '1' and a level
            ' code outside the seven listed. Type 1, for the default sheet, accepts
            ' MainCategoryCode '1' or a level code among five of those seven. An account whose
            ' main category is not '1' and whose level code is 56 or 98 matches neither filter.
            ' The export builds its two COA lists with these same conditions.
            If iType = 0 Then
                strSQL = strSQL & " AND MainCategoryCode <> '1' AND COA_Level_Code NOT IN (50, 52, 53, 55, 59, 56, 98)"
            Else
                strSQL = strSQL & " AND (MainCategoryCode = '1' OR COA_Level_Code IN (50, 52, 53, 55, 59))"
            End If

            lDS = clsConnection.gf_ExecuteDataset(strSQL)
            With lDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinCode = .Rows(0).Item("Fin_COA_Code")
                            gf_ValidatedCOA = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedCOA = False
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Saves each accepted setup row in order. An empty key means an insert; a filled key means
    ''' running the DetailDelete procedure for that key and then updating the main row. Each row
    ''' writes its audit entry before its procedure runs, and then its user and default account
    ''' rows. Any failed step returns False at once, and the caller rolls back the transaction.
    ''' </summary>
    Private Function gf_SaveSmallBalExclListMain(ByRef dtblSmallBalExclListMain As DataTable, ByRef dtblSmallBalExclListUser As DataTable, _
                                        ByRef dtblSmallBalExclListDefault As DataTable) As Boolean
        Dim sCode, sDesc As String

        Dim sFinCode As String
        Dim sProcessType As String
        Dim sAuditTitle As String

        Dim sMasterCode As String
        Dim sMasterDesc As String

        Dim irow As Integer

        Dim prmGroupCode As SqlParameter
        Dim prmCode As SqlParameter
        Dim prmDesc As SqlParameter
        Dim prmLoginId As SqlParameter
        Dim prmFinCode As SqlParameter

        Try
            gf_SaveSmallBalExclListMain = True
            sProcessType = ""
            sMasterDesc = ""
            sMasterCode = ""

            'Initialize parameters
            prmFinCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            ' prmFinCode carries @GroupCode with GroupId, prmCode and prmDesc carry the trimmed
            ' code and description, and prmLoginId carries the login. These four are created once,
            ' and only their values change per row. prmGroupCode is rebuilt for every row because
            ' its name and direction differ between an insert and an update.
            prmCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            prmDesc = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            prmLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            prmGroupCode = New SqlParameter("@Fin_SmallBalExclList_ReturnCode", SqlDbType.Int)

            ' Small Balance Exclusion list Setup
            With dtblSmallBalExclListMain
                If .Rows.Count > 0 Then
                    For irow = 0 To .Rows.Count - 1
                        sMasterDesc = ""
                        'Check for Update / Insert

                        sFinCode = IsDBStrNull(.Rows(irow).Item("Fin_SmallBalExclList_Code"))
                        ' An empty key means a new list. For the insert,
                        ' @Fin_SmallBalExclList_ReturnCode is an output parameter that starts at
                        ' 0, and the new key is read from it once the procedure has run.
                        If sFinCode = "" Then
                            sAuditTitle = "Finproc_M_SmallBalExclList_MainInsert"
                            prmGroupCode = New SqlParameter("@Fin_SmallBalExclList_ReturnCode", SqlDbType.Int)
                            prmGroupCode.Direction = ParameterDirection.Output
                            prmGroupCode.Value = ""
                            prmGroupCode.Value = 0

                            sProcessType = "Insert"
                        Else
                            ' The saved code is fetched before the update so that the audit entry
                            ' can describe a code change. sMasterDesc stays empty when the saved
                            ' code equals the trimmed code from the sheet.
                            gf_RetrieveRecord(sFinCode, sMasterCode)
                            If sMasterCode <> Trim(IsDBStrNull(.Rows(irow).Item("ExclListCode"))) Then
                                sMasterDesc = "Code has been change from " & """" & sMasterCode & """" & " to " & """" & Trim(IsDBStrNull(.Rows(irow).Item("ExclListCode"))) & """"
                            End If

                            sAuditTitle = "Finproc_M_SmallBalExclList_MainUpdate"
                            prmGroupCode = New SqlParameter("@Fin_SmallBalExclList_Code", SqlDbType.Int)
                            prmGroupCode.Value = sFinCode

                            ' The DetailDelete procedure runs for this key before the update and
                            ' before the account inserts below. A False result stops the save.
                            If Not gf_DeleteRecord(sFinCode) Then
                                gf_SaveSmallBalExclListMain = False
                                Exit Function
                            End If

                            sProcessType = "Update"
                        End If

                        prmFinCode.Value = GroupId
                        prmCode.Value = Trim(IsDBStrNull(.Rows(irow).Item("ExclListCode")))
                        prmDesc.Value = Trim(IsDBStrNull(.Rows(irow).Item("ExclListDesc")))


                        prmLoginId.Value = LoginId

                        ' The audit entry for this list is written before its procedure runs. It
                        ' carries the code, any code-change text, and Insert or Update.
                        If Not clsExtended.gf_AuditTrialInsert("M_SmallBal_ExclList", _
                                                                  "", "", "", prmCode.Value, _
                                                                  "", "", "", "", "", "", "", "", sMasterDesc, sProcessType, True, "") Then
                            gf_SaveSmallBalExclListMain = False
                            Exit Function
                        End If
                        'Execute query
                        If clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sAuditTitle, New SqlParameter() _
                                                                   {prmFinCode, prmCode, prmDesc, prmLoginId, prmGroupCode}) = 0 Then
                            ' A return of 0 from gf_ExecuteStoredProcedure counts as failure.
                            gf_SaveSmallBalExclListMain = False
                            Exit Function
                        End If

                        ' After an insert, the new key is copied onto every user and default row
                        ' that still has an empty key and the same code, so the Select in the two
                        ' detail saves can find them. For example, if new list "SB09" returns key
                        ' 57, its two user rows change from "" to 57 and are then inserted under
                        ' that key.
                        If sFinCode = "" Then
                            If Not IsDBStrNull(prmGroupCode.Value) = "" Then
                                sCode = prmCode.Value
                                sCode = sCode.Replace("'", "''")
                                sDesc = prmDesc.Value
                                sDesc = sDesc.Replace("'", "''")

                                If Not dtblSmallBalExclListUser Is Nothing Then
                                    If dtblSmallBalExclListUser.Rows.Count > 0 Then
                                        Dim foundRows As DataRow() = dtblSmallBalExclListUser.Select("Fin_SmallBalExclList_Code = '" & "" & "'" _
                                                                            & " AND " & "ExclListCode = '" & sCode & "'")
                                        If foundRows.Length > 0 Then
                                            For iRowIndex As Integer = 0 To foundRows.Length - 1
                                                foundRows(iRowIndex).Item("Fin_SmallBalExclList_Code") = prmGroupCode.Value
                                            Next
                                        End If
                                    End If
                                End If

                                If Not dtblSmallBalExclListDefault Is Nothing Then
                                    If dtblSmallBalExclListDefault.Rows.Count > 0 Then
                                        Dim foundRows As DataRow() = dtblSmallBalExclListDefault.Select("Fin_SmallBalExclList_Code = '" & "" & "'" _
                                                                            & " AND " & "ExclListCode = '" & sCode & "'")
                                        If foundRows.Length > 0 Then
                                            For iRowIndex As Integer = 0 To foundRows.Length - 1
                                                foundRows(iRowIndex).Item("Fin_SmallBalExclList_Code") = prmGroupCode.Value
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        ' IIf picks the returned key for a new list and the existing key
                        ' otherwise. CStr turns it into a string to match the string key column
                        ' that the detail save filters on.
                        If Not pf_SaveSmallBalExclListUser(CStr(IIf(sFinCode = "", prmGroupCode.Value, sFinCode)), dtblSmallBalExclListUser) Then
                            gf_SaveSmallBalExclListMain = False
                            Exit Function
                        End If

                        If Not pf_SaveSmallBalExclListDefault(CStr(IIf(sFinCode = "", prmGroupCode.Value, sFinCode)), dtblSmallBalExclListDefault) Then
                            gf_SaveSmallBalExclListMain = False
                            Exit Function
                        End If

                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_SaveSmallBalExclListMain = False
        End Try
    End Function

    ''' <summary>
    ''' Reads the saved code for a list key into sCode. When no row matches, or the query throws,
    ''' sCode is left unchanged. The Boolean result is never assigned, so the caller relies only on
    ''' sCode.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef sCode As String) As Boolean
        Dim strSQL As String
        Dim lDS As DataSet

        Try
            lDS = New DataSet
            strSQL = "SELECT Code " & _
                    "FROM M_SmallBalExclList_Main WITH (NOLOCK)" & _
                    " WHERE GroupCode = '" & GroupId & "'" & _
                    " AND Fin_SmallBalExclList_Code = '" & sFinCode & "'"

            lDS = clsConnection.gf_ExecuteDataset(strSQL)
            With lDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sCode = .Rows(0).Item("Code")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Function

#Region " Small Balance Exclusion List Setup - Main "
    ''' <summary>
    ''' Runs the DetailDelete procedure for one list key inside the open transaction. An empty key
    ''' exits at once with the default False, which the save treats as a failure, although the save
    ''' only calls this with a filled key. A completed procedure call returns True; only an
    ''' exception returns False, after the error has been reported.
    ''' </summary>
    Private Overloads Function gf_DeleteRecord(ByRef sFinCode As String) As Boolean
        Dim prmSmallBalExclListMainCode As SqlParameter
        Dim sAuditTitle As String
        Try

            If sFinCode = "" Then
                Exit Function
            End If

            'Initialize parameters
            prmSmallBalExclListMainCode = New SqlParameter("@Fin_SmallBalExclList_Code", SqlDbType.Int)
            sAuditTitle = "Finproc_M_SmallBalExclList_DetailDelete"

            prmSmallBalExclListMainCode.Value = sFinCode

            'Execute query
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sAuditTitle, New SqlParameter() {prmSmallBalExclListMainCode})

            gf_DeleteRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try

    End Function
#End Region

#Region " Small Bal Excl List Setup - User "
    ''' <summary>
    ''' Inserts one account row for each user-table row whose key equals sFinCode, passing the list
    ''' key and that row's Fin_COA_Code. Rows belonging to other lists are skipped, so calling this
    ''' once per setup row writes each list's accounts under its own key.
    ''' </summary>
    Private Function pf_SaveSmallBalExclListUser(ByRef sFinCode As String, ByRef dtblSmallBalExclListUser As DataTable) As Boolean
        Dim irow As Integer
        Dim prmCodeMain As SqlParameter
        Dim prmAccCode As SqlParameter
        Dim sAuditTitle As String

        Try
            pf_SaveSmallBalExclListUser = True

            Dim foundRow As DataRow()
            ' The filter compares the string key column with a quoted value, for example
            ' Fin_SmallBalExclList_Code = '57'.
            foundRow = dtblSmallBalExclListUser.Select("Fin_SmallBalExclList_Code = " & "'" & sFinCode & "'")

            If foundRow.Length > 0 Then
                'Execute Query
                For irow = 0 To foundRow.Length - 1
                    'Initialise parameters
                    sAuditTitle = "Finproc_M_SmallBalExclList_UserlInsert"
                    prmCodeMain = New SqlParameter("@Fin_SmallBalExclList_Code", SqlDbType.Int)
                    prmAccCode = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)

                    prmCodeMain.Value = sFinCode
                    prmAccCode.Value = IsDBStrNull(foundRow(irow)("Fin_COA_Code"))

                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sAuditTitle, New SqlParameter() _
                                           {prmCodeMain, prmAccCode})
                Next
            End If
        Catch ex As Exception
            pf_SaveSmallBalExclListUser = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region " Small Bal Excl List Setup - Default "
    ''' <summary>
    ''' Works like the user save, but reads the default table and calls the DefaultInsert procedure.
    ''' </summary>
    Private Function pf_SaveSmallBalExclListDefault(ByRef sFinCode As String, ByRef dtblSmallBalExclListDefault As DataTable) As Boolean
        Dim irow As Integer
        Dim prmCodeMain As SqlParameter
        Dim prmAccCode As SqlParameter
        Dim sAuditTitle As String

        Try
            pf_SaveSmallBalExclListDefault = True

            Dim foundRow As DataRow()
            foundRow = dtblSmallBalExclListDefault.Select("Fin_SmallBalExclList_Code = " & "'" & sFinCode & "'")

            If foundRow.Length > 0 Then
                'Execute Query
                For irow = 0 To foundRow.Length - 1
                    'Initialise parameters
                    sAuditTitle = "Finproc_M_SmallBalExclList_DefaultInsert"
                    prmCodeMain = New SqlParameter("@Fin_SmallBalExclList_Code", SqlDbType.Int)
                    prmAccCode = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)

                    prmCodeMain.Value = sFinCode
                    prmAccCode.Value = IsDBStrNull(foundRow(irow)("Fin_COA_Code"))

                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sAuditTitle, New SqlParameter() _
                                           {prmCodeMain, prmAccCode})
                Next
            End If
        Catch ex As Exception
            pf_SaveSmallBalExclListDefault = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region " Export functions "
    ''' <summary>
    ''' The five export tables share one DataSet, which is handed whole to gf_ExecuteExcel. They
    ''' persist between exports, which is why gf_ClearDatatable runs before every fill.
    ''' </summary>
    Dim lDSExport As New DataSet("DsExport")
    Dim dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Dim dtExportExclListUser As DataTable = lDSExport.Tables.Add("dtExportExclListUser")
    Dim dtExportExclListDefault As DataTable = lDSExport.Tables.Add("dtExportExclListDefault")
    Dim dtExportCOA As DataTable = lDSExport.Tables.Add("dtExportCOA")
    Dim dtExportCOADefault As DataTable = lDSExport.Tables.Add("dtExportCOADefault")

    ''' <summary>
    ''' Exports the saved lists and the two account listings to an .xls file. In order, it picks the
    ''' file name, asks before overwriting, rebuilds and fills the tables, writes the file, renames
    ''' and formats its sheets, and records an audit entry. A file-in-use error is shown with a
    ''' shorter message.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                      ByRef chkDefaultName As CheckBox, ByRef sFormName As String) As Boolean
        Try
            gf_ExportTemplate = True

            Dim strExportPath As String
            Dim strRPath As String
            Dim strRName As String
            Dim strWsName As String
            Dim strFileName As String
            Dim sOutput As String = ""
            Dim sAuditChange As String

            strExportPath = txtDefaultLoc.Text.Trim

            ' The default name is "SmallBalance_ExclList_Setup_" plus a space and the group name.
            ' For example, group "North" gives "SmallBalance_ExclList_Setup_ North", which then
            ' goes through gs_ReplaceFileNameNotAllowSpecialChar.
            If chkDefaultName.Checked Or txtFileName.Text.Trim = "" Then
                strFileName = "SmallBalance_ExclList_Setup_" & " " & Me.GroupName
            Else
                strFileName = txtFileName.Text.Trim
            End If

            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strFileName)

            ' The overwrite prompt checks the same folder, name and .xls extension that
            ' gf_ChangeWorksheetName later opens. Any answer other than Yes cancels the export.
            If System.IO.File.Exists(strExportPath & "\" & strFileName & ".xls") Then
                Dim result As DialogResult = gclsError.gf_DialogResult("OverWriteExcel")
                If result <> DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If

            ' For Export, clear first
            gf_ClearDatatable()

            ' A failed fill has already reported its own error, so this only returns False.
            If gf_InitializeExportDataTable() = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

            sOutput = ""

            Dim viewer As New Microsoft.Reporting.WinForms.ReportViewer
            strRName = "SmallBalExclListSetupAutomation.rdlc"
            strRPath = "DS_Temp_Rpt_QuanliyingSummary"
            strWsName = "SmallBal_ExclList_Setup"
            Dim strDoNo As String = "ABC"

            ' gf_ExecuteExcel receives the whole dataset, the report name and the output folder.
            ' gf_ChangeWorksheetName then reopens the written file by folder, name and .xls, so
            ' the writer must have written and released it by then.
            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, viewer, lDSExport, strWsName, strRPath, strRName, strFileName, _
            strDoNo, sOutput, strExportPath, "")

            'CHANGE WORKSHEET NAME
            gf_ChangeWorksheetName(strExportPath, strFileName)

            'write audit Trail
            If Not clsExtended.gf_AuditTrialInsert(sFormName, strExportPath, strFileName, "", "", "", _
                                       "", "", "", "", "", "", "", "", _
                                       "Export", False, "") Then
                gf_ExportTemplate = False
                Exit Function
            End If


        Catch ex As Exception
            Dim sErr As String = ex.Message
            ' Only the file-in-use message is reworded, and only when both text fragments appear
            ' in it.
            If sErr.Contains("The process cannot access the file") And sErr.Contains("because it is being used by another process") Then
                sErr = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(sErr, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportTemplate = False
        End Try
    End Function


    ''' <summary>
    ''' Resets all five export tables to empty tables with fresh columns. Removing the columns as
    ''' well as the rows lets Columns.Add run on every export without a duplicate-name exception.
    ''' Exceptions here are caught and ignored.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()
            dtExportExclListUser.Rows.Clear()
            dtExportExclListUser.Columns.Clear()
            dtExportExclListDefault.Rows.Clear()
            dtExportExclListDefault.Columns.Clear()
            dtExportCOA.Rows.Clear()
            dtExportCOA.Columns.Clear()
            dtExportCOADefault.Rows.Clear()
            dtExportCOADefault.Columns.Clear()

            ' Only the two COA tables carry a key column. The list tables hold codes and
            ' descriptions only, in the same order as the columns the import's header checks
            ' expect.
            With dtExportMain
                .Columns.Add("ExclListCode", Type.GetType("System.String"))
                .Columns.Add("ExclListDesc", Type.GetType("System.String"))
            End With

            With dtExportExclListUser
                .Columns.Add("ExclListCode", Type.GetType("System.String"))
                .Columns.Add("ExclListDesc", Type.GetType("System.String"))
                .Columns.Add("COACode", Type.GetType("System.String"))
                .Columns.Add("COADesc", Type.GetType("System.String"))
            End With

            With dtExportExclListDefault
                .Columns.Add("ExclListCode", Type.GetType("System.String"))
                .Columns.Add("ExclListDesc", Type.GetType("System.String"))
                .Columns.Add("COACode", Type.GetType("System.String"))
                .Columns.Add("COADesc", Type.GetType("System.String"))
            End With

            With dtExportCOA
                .Columns.Add("Fin_COA_Code", Type.GetType("System.String"))
                .Columns.Add("COACode", Type.GetType("System.String"))
                .Columns.Add("COADesc", Type.GetType("System.String"))
            End With

            With dtExportCOADefault
                .Columns.Add("Fin_COA_Code", Type.GetType("System.String"))
                .Columns.Add("COACode", Type.GetType("System.String"))
                .Columns.Add("COADesc", Type.GetType("System.String"))
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>Fill the export tables for main, user, default and the COA listings</summary>
    ''' <returns>Boolean</returns>
    Private Function gf_InitializeExportDataTable() As Boolean
        ' Fills the five export tables with five separate queries scoped to GroupId. Each result
        ' is copied row by row, and an empty result leaves its table with columns only. Any
        ' exception reports the error and returns False.
        Dim iRowIndex As Integer
        Dim strSQL As String
        Dim lDS As DataSet

        Dim rowMain As DataRow
        Dim rowUser As DataRow
        Dim rowDefault As DataRow
        Dim rowCOA As DataRow
        Dim rowCOADefault As DataRow

        Try
            gf_InitializeExportDataTable = True

            strSQL = ""
            lDS = New DataSet


            ' The setup lists, sorted by code.
            strSQL = "SELECT Code, Description " & _
                        "FROM M_SmallBalExclList_Main WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "'" & _
                        " ORDER BY Code"

            lDS = clsConnection.gf_NewExecuteDataset(strSQL)

            With lDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRowIndex = 0 To .Rows.Count - 1
                                rowMain = dtExportMain.NewRow

                                rowMain("ExclListCode") = .Rows(iRowIndex).Item("Code")
                                rowMain("ExclListDesc") = .Rows(iRowIndex).Item("Description")

                                dtExportMain.Rows.Add(rowMain)
                            Next
                        End If
                    End With
                End If
            End With


            ' Each list's user accounts, one row per list and account, with the account
            ' description aliased as Level4. The inner joins leave out lists that have no user
            ' accounts.
            strSQL = "SELECT A.Code, A.Description, COA_Code, C.Description AS Level4 " & _
                        "FROM M_SmallBalExclList_Main A WITH (NOLOCK) " & _
                        "INNER JOIN M_SmallBalExclList_User B WITH (NOLOCK) ON " & _
                        "     A.Fin_SmallBalExclList_Code = B.Fin_SmallBalExclList_Code " & _
                        "     INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON B.Fin_COA_Code = C.Fin_COA_Code " & _
                        "WHERE A.GroupCode = '" & GroupId & "'" & _
                        " ORDER BY A.Code, COA_Code"

            lDS = clsConnection.gf_NewExecuteDataset(strSQL)

            With lDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRowIndex = 0 To .Rows.Count - 1
                                rowUser = dtExportExclListUser.NewRow

                                rowUser("ExclListCode") = .Rows(iRowIndex).Item("Code")
                                rowUser("ExclListDesc") = .Rows(iRowIndex).Item("Description")
                                rowUser("COACode") = .Rows(iRowIndex).Item("COA_Code")
                                rowUser("COADesc") = .Rows(iRowIndex).Item("Level4")

                                dtExportExclListUser.Rows.Add(rowUser)
                            Next
                        End If
                    End With
                End If
            End With

            ' The same join, made against the default account table.
            strSQL = "SELECT A.Code, A.Description, COA_Code, C.Description AS Level4 " & _
                       "FROM M_SmallBalExclList_Main A WITH (NOLOCK) " & _
                       "INNER JOIN M_SmallBalExclList_Default B WITH (NOLOCK) ON " & _
                       "     A.Fin_SmallBalExclList_Code = B.Fin_SmallBalExclList_Code " & _
                       "     INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON B.Fin_COA_Code = C.Fin_COA_Code " & _
                       "WHERE A.GroupCode = '" & GroupId & "'" & _
                       " ORDER BY A.Code, COA_Code"

            lDS = clsConnection.gf_NewExecuteDataset(strSQL)

            With lDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRowIndex = 0 To .Rows.Count - 1
                                rowDefault = dtExportExclListDefault.NewRow

                                rowDefault("ExclListCode") = .Rows(iRowIndex).Item("Code")
                                rowDefault("ExclListDesc") = .Rows(iRowIndex).Item("Description")
                                rowDefault("COACode") = .Rows(iRowIndex).Item("COA_Code")
                                rowDefault("COADesc") = .Rows(iRowIndex).Item("Level4")

                                dtExportExclListDefault.Rows.Add(rowDefault)
                            Next
                        End If
                    End With
                End If
            End With

            'insert COA
            'remove main category is 1 and remove sub category <50,52,53,55,59>
            strSQL = "SELECT Fin_COA_Code, COA_Code AS Code, A.Description " & _
                        "FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                        "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                        "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                        "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                        "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                        "     INNER JOIN M_CashFlow_SubCategory E WITH (NOLOCK) ON A.Fin_SubCategoryCode = E.Fin_SubCategoryCode " & _
                        "     INNER JOIN M_CashFlow_MainCategory F WITH (NOLOCK) ON E.Fin_MainCategoryCode = F.Fin_MainCategoryCode " & _
                        "WHERE A.GroupCode = '" & GroupId & "'" & _
                        " AND MainCategoryCode <> '1' AND       COA_Level_Code NOT IN (50, 52, 53, 55, 59, 56, 98)" & _
                        " ORDER BY CAST(COA_Code as NUMERIC)"

            ' The account listing for the user sheet uses the same category conditions as
            ' gf_ValidatedCOA type 0, so an account listed here passes the user-sheet lookup when
            ' its code and description are copied unchanged. CAST sorts numerically, so 9 comes
            ' before 10, and a non-numeric COA_Code among the selected rows makes the query fail.
            lDS = clsConnection.gf_NewExecuteDataset(strSQL)

            With lDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRowIndex = 0 To .Rows.Count - 1
                                rowCOA = dtExportCOA.NewRow

                                rowCOA("Fin_COA_Code") = .Rows(iRowIndex).Item("Fin_COA_Code")
                                rowCOA("COACode") = .Rows(iRowIndex).Item("Code")
                                rowCOA("COADesc") = .Rows(iRowIndex).Item("Description")

                                dtExportCOA.Rows.Add(rowCOA)
                            Next
                        End If
                    End With
                End If
            End With

            '<InCluded Sub Category>
            strSQL = "SELECT Fin_COA_Code, COA_Code AS Code, A.Description " & _
                        "FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                        "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                        "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                        "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                        "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                        "     INNER JOIN M_CashFlow_SubCategory E WITH (NOLOCK) ON A.Fin_SubCategoryCode = E.Fin_SubCategoryCode " & _
                        "     INNER JOIN M_CashFlow_MainCategory F WITH (NOLOCK) ON E.Fin_MainCategoryCode = F.Fin_MainCategoryCode " & _
                        "WHERE A.GroupCode = '" & GroupId & "'" & _
                        " AND       (MainCategoryCode = '1' OR COA_Level_Code IN (50, 52, 53, 55, 59))" & _
                        " ORDER BY CAST(COA_Code as NUMERIC)"

            ' The default listing mirrors the conditions of gf_ValidatedCOA type 1, and uses the
            ' same numeric sort.
            lDS = clsConnection.gf_NewExecuteDataset(strSQL)

            With lDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRowIndex = 0 To .Rows.Count - 1
                                rowCOADefault = dtExportCOADefault.NewRow

                                rowCOADefault("Fin_COA_Code") = .Rows(iRowIndex).Item("Fin_COA_Code")
                                rowCOADefault("COACode") = .Rows(iRowIndex).Item("Code")
                                rowCOADefault("COADesc") = .Rows(iRowIndex).Item("Description")

                                dtExportCOADefault.Rows.Add(rowCOADefault)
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

    ''' <summary>Rename and format the worksheets of the exported template</summary>
    ''' <param name="strExportPath">Path</param>
    ''' <param name="strFileName">File</param>
    ''' <returns></returns>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        '------Declare custom variables------
        Dim xlApp As New Excel.Application
        ' Reopens the written workbook and turns its sheets Sheet1 to Sheet5 into the setup, user,
        ' COA, default and default COA sheets, in that order. A missing sheet name makes Sheets()
        ' throw; the catch shuts Excel down and rethrows, so gf_ExportTemplate reports the error.
        Dim xlWb As Excel.Workbook
        Dim xlExclListSetupWs As Excel.Worksheet
        Dim xlExclListUserWs As Excel.Worksheet
        Dim xlCOAListWs As Excel.Worksheet
        Dim xlExclListDefaultWs As Excel.Worksheet
        Dim xlCOAListDefaultWs As Excel.Worksheet

        Try
            xlWb = xlApp.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")

            ' Sheet1 keeps its first row and only gets the setup name and a tab colour. The other
            ' four sheets lose their first row.
            xlExclListSetupWs = xlWb.Sheets("Sheet1")
            xlExclListSetupWs.Name = strExclListSetupWSName
            xlExclListSetupWs.Tab.ColorIndex = 6

            xlExclListUserWs = xlWb.Sheets("Sheet2")
            With xlExclListUserWs
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strExclListUserWSName
                .Tab.ColorIndex = 54
            End With

            xlCOAListWs = xlWb.Sheets("Sheet3")
            With xlCOAListWs
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAListWSName
                ' After the first row is deleted, a title row and a blank row are inserted above,
                ' so the old second row ends up on row 3. The delete moves it to row 1, the insert
                ' at A1 moves it to row 2, and the insert at A2 moves it to row 3.
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "COA Level 4 Listing - For User Defined List"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()

            End With

            xlExclListDefaultWs = xlWb.Sheets("Sheet4")
            With xlExclListDefaultWs
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strExclListDefaultWSName
                .Tab.ColorIndex = 54
            End With

            xlCOAListDefaultWs = xlWb.Sheets("Sheet5")
            With xlCOAListDefaultWs
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAListDefaultWSName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "COA Level 4 Listing - For Deafult List"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()

            End With

            Dim sheetAll As Excel.Worksheet
            ' DisplayGridlines belongs to the window and applies to the active sheet, so each
            ' sheet is activated in turn to switch its gridlines on.
            For Each sheetAll In xlWb.Worksheets
                sheetAll.Activate()
                xlApp.ActiveWindow.DisplayGridlines = True
            Next

            ' Selecting the setup sheet last makes it the active sheet when the workbook is saved.
            xlExclListSetupWs.Select()

            ' Alerts are turned off so that Save runs without Excel prompts.
            xlApp.DisplayAlerts = False
            xlWb.Save()

            clsExtended.gf_KillExcelProcess(xlApp, xlWb)

        Catch ex As Exception
            ' Excel is shut down before the rethrow so that a failure does not leave the instance
            ' running.
            xlApp.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(xlApp, xlWb)
            Throw
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Returns whether the current user group may run the form identified by "SmallBalElimination",
    ''' as decided by clsData.gf_ValidateAllowProcessForm. Any exception reports the error and
    ''' returns False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("SmallBalElimination", clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

End Class
