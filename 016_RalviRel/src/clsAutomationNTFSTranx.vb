Imports Microsoft.Office.Interop
Imports FMergeBusiness

''' <summary>
''' This class imports notes transaction sub items, main items and sections from the Add_NTFSTranx
''' sheet and exports a template of the stored entries in the same column layout.
''' </summary>
Public Class clsAutomationNTFSTranx
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Used only in gf_ExportTemplate. Its gf_ExecuteExcel call receives the report viewer,
    ''' lDSExport, the report and data source names, the output file name and the export folder, and
    ''' writes the template workbook that gf_ChangeWorksheetName opens afterwards.
    ''' </summary>
    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    ''' <summary>
    ''' Shared helper for the import. It finds the last used row, deletes and rewrites the ErrorList
    ''' sheet, and reads the sheet into a DataSet. Its ps_ImportCOAExcelValidation is the single
    ''' call both validation passes use to log an error against a column letter and a row number.
    ''' </summary>
    Private pclsAutomationCOA As New clsAutomationCOA
    ''' <summary>
    ''' Used once per import, to give tblErrorLog its columns through gf_BuildDatatable before
    ''' either validation pass logs into it.
    ''' </summary>
    Private pclsAutomationCFTranDesc As New clsAutomationCFTranDesc
    ''' <summary>
    ''' Passed to gf_BuildDatatable as the kind of table to build when the error log is set up.
    ''' </summary>
    Private strDataTableTypeError As String = "Error"
    ''' <summary>
    ''' Name of the sheet that lists logged errors. The import deletes any sheet with this name
    ''' before reading, writes it again into the same workbook after a failed pass, and quotes the
    ''' name in the failure message so the user knows where to look.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' The only sheet name the import accepts, compared case-insensitively. With "$" appended it is
    ''' the range name given to gf_ExcelConnection. The export renames its sheet to this name, so a
    ''' freshly exported template passes the import's sheet check without editing.
    ''' </summary>
    Private strAddNTFSTranxName As String = "Add_NTFSTranx"
    ''' <summary>
    ''' Dataset handed to the report writer in gf_ExportTemplate. It holds only dtExportMain, which
    ''' must be filled before the writer is called.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    ''' <summary>
    ''' The field initializer creates this table inside lDSExport, so it already belongs to the
    ''' dataset the report reads. gf_ClearDatatable empties the table and re-adds its columns rather
    ''' than replacing it, which keeps that membership across repeated exports from the same
    ''' instance.
    ''' </summary>
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")

#Region "Override Functions"
    ''' <summary>
    ''' The five overrides in this region have empty bodies, so each one returns the default for its
    ''' type: False for the Boolean functions and Nothing for gf_RetrieveRecord.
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

#Region "Automation - Import NTFS Tranx"
    ''' <summary>
    ''' This returns True only when every row passed both validation passes and all inserts were
    ''' committed. On the error-sheet paths the file at strDefaultLoc is modified.
    ''' </summary>
    Public Function gf_ImportNTFSTranx(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                       ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                       ByRef ProgressBar As System.Windows.Forms.ProgressBar, _
                                       ByRef sFormName As String) As Boolean
        ' A new Excel instance is started on every call. Each exit before the data read releases
        ' it through gf_KillExcelProcess, it is released again just before the read, and the Catch
        ' releases it as well, so no exit path leaves a running instance for the caller to close.
        Dim objExcel As New Excel.Application
        Dim objWB As Excel.Workbook
        Dim objWS As Excel.Worksheet
        Dim bCheckWorksheetName As Boolean
        Dim bValidate As Boolean
        Dim tblErrorLog As System.Data.DataTable
        Dim dtblNTFSTranxSub As System.Data.DataTable
        Dim dtblNTFSTranxMain As System.Data.DataTable
        Dim dtblNTFSSection As System.Data.DataTable
        ' Receives the sheet rows from gf_ExcelConnection. Its first table is the one that the
        ' header check renames and that both validation passes read row by row.
        Dim objUploadDs As DataSet
        ' Last used row found through Interop. It is passed to gf_ExcelConnection to bound the
        ' read, and a value of 0 stops the import before anything is read.
        Dim intLastRow As Integer
        Dim strDefaultLoc As Object
        Dim strMessage As String
        Dim tblTemplate As DataTable

        Try
            ' The result starts True and every failure path sets it to False before leaving, so a
            ' True return means the commit was reached.
            gf_ImportNTFSTranx = True
            bValidate = True
            objUploadDs = New DataSet
            bCheckWorksheetName = False
            tblTemplate = New DataTable
            tblErrorLog = New DataTable
            dtblNTFSSection = New DataTable
            dtblNTFSTranxMain = New DataTable
            dtblNTFSTranxSub = New DataTable

            strDefaultLoc = txtDefaultLoc.Text.Trim
            strMessage = ""
            ' On the success path the bar rises by 10, 5, 30, 35, 2, 5 and 5, which totals 92, so
            ' it is set straight to 100 after the commit. Every failure path inside the read
            ' branch resets it to 0.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            tblErrorLog.Rows.Clear()
            tblErrorLog.Columns.Clear()
            ' The error log gets its columns here, before either validation pass, because both
            ' passes log their findings into it and gf_ExportErrorWorkSheet writes it into the
            ' workbook when a pass fails.
            pclsAutomationCFTranDesc.gf_BuildDatatable(tblErrorLog, strDataTableTypeError)

            ' The three working tables get their columns here and start with no rows. Only the
            ' clash pass adds rows to them, and only for items that are not stored yet.
            gf_BuildImportDataTable(dtblNTFSTranxSub, dtblNTFSTranxMain, dtblNTFSSection)

            '---------- Uplaod File Here ----------
            Dim intIndexOfFileExt As Integer = 0
            ' strDefaultLoc is an Object holding the trimmed path, so &= is resolved
            ' at run time. A path with no ".xls" gets it appended, so "C:\data\Book" becomes
            ' "C:\data\Book.xls". Any path containing ".xls", including ".xlsx", is used as typed.
            intIndexOfFileExt = strDefaultLoc.ToString.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If intIndexOfFileExt = -1 Then
                strDefaultLoc &= ".xls"
            End If

            ' The import stops before Interop opens the file if the file is already open.
            If Not clsExtended.gf_ValidateExcelFileIsOpen(strDefaultLoc, strMessage) Then
                gclsError.gf_ErrorHandler(strMessage, _
                                            MessageBoxButtons.OK, _
                                            MessageBoxIcon.Error, True)
                clsExtended.gf_KillExcelProcess(objExcel, objWB)
                gf_ImportNTFSTranx = False
                Exit Function
            End If

            ' Excel is told to ignore requests from other applications while this instance holds
            ' the workbook.
            objExcel.IgnoreRemoteRequests = True
            ' strDefaultLoc is an Object, so CStr turns it into the file name that Workbooks.Open
            ' expects. This open is used only for the sheet-name check, the last-row search and
            ' removal of an old ErrorList sheet. The rows themselves are read later, after this
            ' Excel instance has been closed.
            objWB = objExcel.Workbooks.Open(CStr(strDefaultLoc)) '---- Workbook ----
            ' On a match objWS stays on that sheet, which gf_FindLastRow uses to find the last
            ' row.
            For Each objWS In objWB.Worksheets '---- Check Worksheet Name ----
                ' Both sides are lower-cased, so a sheet named ADD_NTFSTRANX or add_ntfstranx is
                ' accepted, and the loop stops at the first sheet that matches.
                If objWS.Name.ToLower = strAddNTFSTranxName.ToLower Then
                    bCheckWorksheetName = True
                    Exit For
                End If
            Next
            ' The flag, not objWS, decides here, because objWS is known to be the required sheet
            ' only when the loop left through Exit For.
            If Not bCheckWorksheetName Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", _
                                           MessageBoxButtons.OK, _
                                           MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(objExcel, objWB)
                gf_ImportNTFSTranx = False
                Exit Function
            End If

            '---------- Get Last Row Of Record ----------
            intLastRow = pclsAutomationCOA.gf_FindLastRow(objExcel, objWB, objWS, strAddNTFSTranxName)
            If intLastRow = 0 Then
                gclsError.gf_ErrorHandler("NoData", _
                                            MessageBoxButtons.OK, _
                                            MessageBoxIcon.Error, False)
                gf_ImportNTFSTranx = False
                clsExtended.gf_KillExcelProcess(objExcel, objWB)
                Exit Function
            End If

            ' Any ErrorList sheet left from an earlier attempt is removed before the data is read.
            ' If validation fails, gf_ExportErrorWorkSheet writes a fresh ErrorList sheet.
            pclsAutomationCOA.gf_DeleteErrorWs(objExcel, objWB, objWS, strDefaultLoc, strErrorWsNme)
            ' The Interop workbook and process are closed here, after the sheet checks and
            ' error-sheet removal, and before the data is read again through gf_ExcelConnection.
            clsExtended.gf_KillExcelProcess(objExcel, objWB)
            ProgressBar.Increment(10)
            ' DoEvents lets the form process its pending messages, so the progress bar repaints
            ' between the long synchronous steps of the import.
            Application.DoEvents()

            '---------- Retrieve Excel Data To Dataset ----------
            If pclsAutomationCOA.gf_ExcelConnection(strDefaultLoc, (strAddNTFSTranxName & "$"), objUploadDs, intLastRow, "L") Then

                ' The read range ends at column "L", which gives the twelve columns (indexes 0 to
                ' 11) whose captions are checked here. No Excel cleanup is needed on this path
                ' because the workbook was already closed at 129.
                If Not gf_ValidateExcelColumnName(objUploadDs) Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", _
                                                MessageBoxButtons.OK, _
                                                MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    gf_ImportNTFSTranx = False
                    Exit Function
                End If

                '---------- Excel Validation ----------
                ProgressBar.Increment(5)
                Application.DoEvents()
                ' The first pass checks cell format only. The database is queried only when every
                ' cell passes.
                If Not pf_ImportNTFSTranxExcelValidation(objUploadDs, tblErrorLog) Then
                    ' The error sheet is written into the workbook at strDefaultLoc, the same file
                    ' the user chose, so a failed pass leaves that file changed. Nothing has been
                    ' written to the database at this point.
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(strDefaultLoc, tblErrorLog, strAddNTFSTranxName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf & _
                                              "(Note: Please refer to " & Chr(34) & strErrorWsNme & Chr(34) & " worksheet for list of cells with errors.)", _
                                                MessageBoxButtons.OK, _
                                                MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_ImportNTFSTranx = False
                    Exit Function
                End If

                '---------- Excel Validation - Check Duplicated Data And Existing Database ----------
                ProgressBar.Increment(30)
                Application.DoEvents()
                ' The first pass must be error-free to reach this point. Clearing the log keeps
                ' the error sheet limited to the clashes found in the second pass.
                tblErrorLog.Rows.Clear()
                ' The three working tables come in empty and leave holding only the new sections,
                ' main items and sub items. A row that fails any check adds nothing to them, not
                ' even the parts of that row that passed.
                If Not gf_ValidatedImportNTFSTranxExcel(objUploadDs, tblErrorLog, dtblNTFSTranxSub, dtblNTFSTranxMain, dtblNTFSSection, strAddNTFSTranxName) Then
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(strDefaultLoc, tblErrorLog, strAddNTFSTranxName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf & _
                                              "(Note: Please refer to " & Chr(34) & strErrorWsNme & Chr(34) & " worksheet for list of cells with errors.)", _
                                                MessageBoxButtons.OK, _
                                                MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_ImportNTFSTranx = False
                    Exit Function
                End If

                ProgressBar.Increment(35)
                Application.DoEvents()
                ' All three tables empty means every row matched stored records exactly, so there
                ' is nothing to insert.
                If dtblNTFSTranxSub.Rows.Count = 0 And dtblNTFSTranxMain.Rows.Count = 0 And dtblNTFSSection.Rows.Count = 0 Then
                    ' The import ends with False before the transaction is opened, so this case
                    ' writes no audit entry.
                    ProgressBar.Value = 0
                    gclsError.gf_ErrorHandler("NoNewRecordImport", _
                                            MessageBoxButtons.OK, _
                                            MessageBoxIcon.Error, False)
                    gf_ImportNTFSTranx = False
                    Exit Function
                End If

                ProgressBar.Increment(2)
                Application.DoEvents()

                ' The transaction starts only after both validation passes succeed, so a sheet
                ' with errors never touches the database. Every failure from here on calls
                ' gf_RollbackTrans before returning.
                clsConnection.gf_BeginTrans()

                ' The import itself is audited inside the transaction, so a failed audit write
                ' aborts the whole import.
                If Not clsExtended.gf_AuditTrialInsert(sFormName, _
                                                        strDefaultLoc, _
                                                        "", _
                                                        "", _
                                                        "", _
                                                        "", _
                                                        "", _
                                                        "", _
                                                        "", _
                                                        "", _
                                                        "", _
                                                        "", _
                                                        "", _
                                                        "", _
                                                        "Import", _
                                                        True, _
                                                        "") Then
                    gclsError.gf_ErrorHandler("Import failed.", _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    clsConnection.gf_RollbackTrans()
                    gf_ImportNTFSTranx = False
                    Exit Function
                End If

                ' Sections are saved first, then main items, then sub items. Each save writes the
                ' new database keys into the rows of the next table, so changing this order would
                ' send empty keys for newly added parents.
                If Not gf_SaveNTFSSection(dtblNTFSSection, dtblNTFSTranxMain) Then
                    ' A save routine that returns False has already either shown its own error in
                    ' its Catch or stopped on a failed audit or a 0 procedure result. Only the
                    ' rollback and the result are handled here.
                    ProgressBar.Value = 0
                    clsConnection.gf_RollbackTrans()
                    gf_ImportNTFSTranx = False
                    Exit Function
                End If

                ProgressBar.Increment(5)
                Application.DoEvents()
                ' The sub table is passed in so the keys of newly inserted main items can be
                ' written into sub rows whose Fin_Notes_MainTranx_Code is still ''.
                If Not gf_SaveNTFSTranxMain(dtblNTFSTranxMain, dtblNTFSTranxSub) Then
                    ProgressBar.Value = 0
                    clsConnection.gf_RollbackTrans()
                    gf_ImportNTFSTranx = False
                    Exit Function
                End If

                ProgressBar.Increment(5)
                Application.DoEvents()
                ' Sub items go last. By now a sub row carries a main key that was either found
                ' during the clash pass or written back by gf_SaveNTFSTranxMain.
                If Not gf_SaveNTFSTranxSub(dtblNTFSTranxSub) Then
                    ProgressBar.Value = 0
                    clsConnection.gf_RollbackTrans()
                    gf_ImportNTFSTranx = False
                    Exit Function
                End If

                ' The commit is reached only after the audit entry and all three saves have
                ' returned success.
                clsConnection.gf_CommitTrans()
                ProgressBar.Value = 100
                Application.DoEvents()
            Else
                gf_ImportNTFSTranx = False
                Exit Function
            End If
        Catch ex As Exception
            ' The validation and save routines catch their own exceptions. Errors that reach this
            ' handler therefore come from calls made directly in this method, such as the Interop
            ' steps, the pclsAutomationCOA helpers or the transaction calls.
            gclsError.gf_ErrorHandler(ex.Message, _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error, True)
            clsExtended.gf_KillExcelProcess(objExcel, objWB)
            gf_ImportNTFSTranx = False
        End Try
    End Function

    ''' <summary>
    ''' Every column is String, including the Yes/No flags and keys, so '' can mark a parent key
    ''' that is not yet known.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblNTFSTranxSub As DataTable, _
                                        ByRef dtblNTFSTranxMain As DataTable, _
                                        ByRef dtblNTFSSection As DataTable)
        ' The sub table keeps two values for its parent. Fin_Notes_MainTranx_Code holds the stored
        ' key of the main item, or '' while that main item is new. MainTranxCode holds the main
        ' item's code from the sheet. gf_SaveNTFSTranxMain matches on that code when it fills in
        ' the key.
        With dtblNTFSTranxSub
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("IsAlternateText", GetType(String))
            .Columns.Add("AlternateText", GetType(String))
            .Columns.Add("Fin_Notes_MainTranx_Code", GetType(String))
            .Columns.Add("MainTranxCode", GetType(String))
            .Columns.Add("HideRptRow", GetType(String))
            .Columns.Add("HideRptRowDesc", GetType(String))
        End With
        ' The main table has the same pairing one level up. Fin_Notes_Section_Code holds the
        ' stored section key or '', and SectionCode holds the sheet code that gf_SaveNTFSSection
        ' matches on.
        With dtblNTFSTranxMain
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("IsAlternateText", GetType(String))
            .Columns.Add("AlternateText", GetType(String))
            .Columns.Add("Fin_Notes_Section_Code", GetType(String))
            .Columns.Add("SectionCode", GetType(String))
            .Columns.Add("HideRptRow", GetType(String))
            .Columns.Add("HideRptRowDesc", GetType(String))
        End With
        ' The section table uses the sheet column names SectionCode and Section rather than Code
        ' and Description, so the clash-pass filters and gf_SaveNTFSSection read those names from
        ' it.
        With dtblNTFSSection
            .Columns.Add("SectionCode", GetType(String))
            .Columns.Add("Section", GetType(String))
        End With
    End Sub

    ''' <summary>
    ''' Checks the twelve headers of the read table in order from column A to column L and renames
    ''' each matching column to the short name the later passes use. Each column is checked on its
    ''' own, so one wrong header sets the result to False while the other columns are still renamed.
    ''' The captions compared are those the read produced, and a DataColumn whose Caption was never
    ''' set reports its ColumnName.
    ''' </summary>
    Private Function gf_ValidateExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelColumnName = True

            With lExcelDataset
                ' With no table at all the result also stays True. Both validation passes then
                ' skip their loops and return True, the working tables stay empty, and the import
                ' stops at the NoNewRecordImport message.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' With no data rows, True is returned and no column is renamed.
                        ' pf_ImportNTFSTranxExcelValidation then stops on the empty table before
                        ' any renamed column is used.
                        If .Rows.Count > 0 Then
                            ' Headers are compared in lower case and then renamed, so later code
                            ' can address columns by name. The comparison also stops when a column
                            ' index is out of range: fewer than twelve columns throws, and the
                            ' Catch returns False.
                            If .Columns(0).Caption.ToString.ToLower <> "ntfs sub transaction code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(0).ColumnName = "SubTranxCode"
                            End If

                            If .Columns(1).Caption.ToString.ToLower <> "ntfs sub transaction description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(1).ColumnName = "SubTranx"
                            End If

                            ' The expected caption ends with a space, so the header cell in column
                            ' C must contain that trailing space to match.
                            If .Columns(2).Caption.ToString.ToLower <> "ntfs sub transaction alternate text " Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(2).ColumnName = "SubAlternateText"
                            End If

                            ' The flag headers must match in full after lower-casing, including
                            ' the quotes and the text in brackets, so a header with different
                            ' spacing inside the brackets fails.
                            If .Columns(3).Caption.ToString.ToLower <> "hide sub tranx row in report (y is 'yes', blank is 'no')" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(3).ColumnName = "SubHideRptRow"
                            End If

                            If .Columns(4).Caption.ToString.ToLower <> "hide sub tranx desc in report (y is 'yes', blank is 'no')" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(4).ColumnName = "SubHideRptRowDesc"
                            End If

                            ' Columns F to J repeat the sub-item layout for the main item: code,
                            ' description, alternate text and two hide flags.
                            If .Columns(5).Caption.ToString.ToLower <> "ntfs main transaction code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(5).ColumnName = "MainTranxCode"
                            End If

                            If .Columns(6).Caption.ToString.ToLower <> "ntfs main transaction description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(6).ColumnName = "MainTranx"
                            End If

                            If .Columns(7).Caption.ToString.ToLower <> "ntfs main transaction alternate text" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(7).ColumnName = "MainAlternateText"
                            End If

                            If .Columns(8).Caption.ToString.ToLower <> "hide main tranx row in report (y is 'yes', blank is 'no')" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(8).ColumnName = "MainHideRptRow"
                            End If

                            If .Columns(9).Caption.ToString.ToLower <> "hide main tranx desc in report (y is 'yes', blank is 'no')" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(9).ColumnName = "MainHideRptRowDesc"
                            End If

                            ' Columns K and L hold the section code and description. A section has
                            ' no alternate text or flag columns in this layout.
                            If .Columns(10).Caption.ToString.ToLower <> "ntfs section code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(10).ColumnName = "SectionCode"
                            End If

                            If .Columns(11).Caption.ToString.ToLower <> "ntfs section description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(11).ColumnName = "Section"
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
    ''' This is the cell-level pass over columns A to L. It checks required values, lengths, spaces
    ''' in codes and edge spaces in text, and accepts only blank or y in the flag columns.
    ''' </summary>
    Private Function pf_ImportNTFSTranxExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable) As Boolean
        ' Stays True while the current row has no error. Once it turns False, the remaining column
        ' groups of that row are skipped.
        Dim blnValidate As Boolean
        Dim intRowNo As Integer
        Dim strValue As String
        Dim strSubAlternateText As String
        Dim strMainLeftSpace As String
        Dim strMainAlternateText As String
        Dim strSectionLeftSpace As String

        Try
            pf_ImportNTFSTranxExcelValidation = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            ' An empty table shows NoData here and returns False. The caller then
                            ' takes its failed-first-pass path with an error log that has no rows.
                            gclsError.gf_ErrorHandler("NoData", _
                                                        MessageBoxButtons.OK, _
                                                        MessageBoxIcon.Error, False)
                            pf_ImportNTFSTranxExcelValidation = False
                            Exit Function
                        End If

                        ' intRowNo + 1 is passed as the row number, so the first data row is
                        ' reported as row 1.
                        For intRowNo = 0 To .Rows.Count - 1
                            ' blnValidate tracks the current row only. The function result stays
                            ' False once any row fails, so every row is still scanned and logged.
                            blnValidate = True

                            ' Each check here logs through ps_ImportCOAExcelValidation with the
                            ' column letter, the row number, a validation code and a field label
                            ' or limit text. It then marks both the row and the whole pass as
                            ' failed.
                            If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("SubTranxCode")).Length = 0 Then
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intRowNo + 1, enumCOAValidation.IsMissing, "NTFS Transaction Sub Code", "", "")
                                pf_ImportNTFSTranxExcelValidation = False
                                blnValidate = False
                            End If

                            ' Column A and column B are checked on every row. Later columns are
                            ' checked only while blnValidate is still True. A row can therefore
                            ' report several errors in A and B, but only the first failing column
                            ' after that.
                            If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("SubTranxCode")) <> "" Then
                                ' Codes are limited to 8 characters, which is shorter than the
                                ' NVarChar(20) @Code parameter used on insert.
                                If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("SubTranxCode")).Length > 8 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intRowNo + 1, enumCOAValidation.MaxNoFigures, "eight (8)", "", "")
                                    pf_ImportNTFSTranxExcelValidation = False
                                    blnValidate = False
                                End If

                                If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("SubTranxCode")).Length > 0 Then
                                    Dim strCode As String = .Rows(intRowNo).Item("SubTranxCode").ToString
                                    ' Any space inside a code is rejected, not only at its edges.
                                    ' For example, "AB 01" fails.
                                    If strCode.Contains(" ") Then
                                        ' A code containing a space is logged with the number 9
                                        ' and the message text from the CodeWithSpace resource,
                                        ' rather than with an enumCOAValidation member and a field
                                        ' label.
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intRowNo + 1, 9, clsError.resourcesError.GetString("CodeWithSpace"), "", "")
                                        pf_ImportNTFSTranxExcelValidation = False
                                        blnValidate = False
                                    End If
                                End If
                            End If

                            If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("SubTranx")).Length = 0 Then
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", intRowNo + 1, enumCOAValidation.IsMissing, "NTFS Transaction Sub", "", "")
                                pf_ImportNTFSTranxExcelValidation = False
                                blnValidate = False
                            End If

                            If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("SubTranx")) <> "" Then
                                If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("SubTranx")).Length > 200 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", intRowNo + 1, enumCOAValidation.MaxNoFigures, "two hundred (200)", "", "")
                                    pf_ImportNTFSTranxExcelValidation = False
                                    blnValidate = False
                                End If

                                If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("SubTranx")).Length > 0 Then
                                    ' Length is above 0 here, so both Substring calls are in
                                    ' range. Only a plain space counts, giving code 4 for a
                                    ' leading space and code 26 for a trailing one.
                                    strValue = .Rows(intRowNo).Item("SubTranx").ToString.Substring(0, 1)
                                    If strValue = " " Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", intRowNo + 1, enumCOAValidation.DectectSpacePrefix, "NTFS Transaction Sub", "", "")
                                        pf_ImportNTFSTranxExcelValidation = False
                                        blnValidate = False
                                    End If

                                    strValue = .Rows(intRowNo).Item("SubTranx").ToString.Substring(.Rows(intRowNo).Item("SubTranx").ToString.Length - 1, 1)
                                    If strValue = " " Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", intRowNo + 1, enumCOAValidation.DectectSpacePostfix, "NTFS Transaction Sub", "", "")
                                        pf_ImportNTFSTranxExcelValidation = False
                                        blnValidate = False
                                    End If
                                End If
                            End If

                            ' Worked example: a row with code "AB 01" and description " Cash" logs
                            ' a space error on A and a leading-space error on B. blnValidate is
                            ' then False, so columns C to L of that row are not examined, and the
                            ' next row starts again with blnValidate True.
                            If blnValidate Then
                                ' Alternate text is optional. A blank cell skips every check on
                                ' column C, and the clash pass later treats it as no alternate
                                ' text.
                                If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("SubAlternateText")) <> "" Then
                                    If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("SubAlternateText")).Length > 200 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", intRowNo + 1, enumCOAValidation.MaxNoFigures, "two hundred (200)", "", "")
                                        pf_ImportNTFSTranxExcelValidation = False
                                        blnValidate = False
                                    End If

                                    If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("SubAlternateText")).Length > 0 Then
                                        strSubAlternateText = .Rows(intRowNo).Item("SubAlternateText").ToString.Substring(0, 1)
                                        If strSubAlternateText = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", intRowNo + 1, enumCOAValidation.DectectSpacePrefix, "NTFS Sub Transaction Alternate Text", "", "")
                                            pf_ImportNTFSTranxExcelValidation = False
                                            blnValidate = False
                                        End If

                                        strSubAlternateText = .Rows(intRowNo).Item("SubAlternateText").ToString.Substring(.Rows(intRowNo).Item("SubAlternateText").ToString.Length - 1, 1)
                                        If strSubAlternateText = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", intRowNo + 1, enumCOAValidation.DectectSpacePostfix, "NTFS Sub Transaction Alternate Text", "", "")
                                            pf_ImportNTFSTranxExcelValidation = False
                                            blnValidate = False
                                        End If
                                    End If
                                End If
                            End If

                            If blnValidate Then
                                If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("SubHideRptRow")) <> "" Then
                                    ' The only values accepted are blank, "y" and "Y". The second
                                    ' pass then turns any non-blank value into "Yes".
                                    If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("SubHideRptRow")).ToLower <> "y" Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", intRowNo + 1, enumCOAValidation.OnlyYAllowed, "", "", "")
                                        pf_ImportNTFSTranxExcelValidation = False
                                        blnValidate = False
                                    End If
                                End If
                            End If

                            If blnValidate Then
                                ' Column E follows the same blank-or-y rule as column D.
                                If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("SubHideRptRowDesc")) <> "" Then
                                    If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("SubHideRptRowDesc")).ToLower <> "y" Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", intRowNo + 1, enumCOAValidation.OnlyYAllowed, "", "", "")
                                        pf_ImportNTFSTranxExcelValidation = False
                                        blnValidate = False
                                    End If
                                End If
                            End If

                            ' F and G are checked together inside this block, so once the block is
                            ' entered a row can log errors on both. Any earlier failure on the row
                            ' skips the whole main-item group.
                            If blnValidate Then
                                If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("MainTranxCode")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", intRowNo + 1, enumCOAValidation.IsMissing, "NTFS Transaction Main Code", "", "")
                                    pf_ImportNTFSTranxExcelValidation = False
                                    blnValidate = False
                                End If

                                If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("MainTranxCode")) <> "" Then
                                    ' Main codes have the same eight-character limit and no-space
                                    ' rule as sub codes.
                                    If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("MainTranxCode")).Length > 8 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", intRowNo + 1, enumCOAValidation.MaxNoFigures, "eight (8)", "", "")
                                        pf_ImportNTFSTranxExcelValidation = False
                                        blnValidate = False
                                    End If

                                    If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("MainTranxCode")).Length > 0 Then
                                        Dim strCode As String = .Rows(intRowNo).Item("MainTranxCode").ToString
                                        If strCode.Contains(" ") Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", intRowNo + 1, 9, clsError.resourcesError.GetString("CodeWithSpace"), "", "")
                                            pf_ImportNTFSTranxExcelValidation = False
                                            blnValidate = False
                                        End If
                                    End If
                                End If

                                If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("MainTranx")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", intRowNo + 1, enumCOAValidation.IsMissing, "NTFS Transaction Main", "", "")
                                    pf_ImportNTFSTranxExcelValidation = False
                                    blnValidate = False
                                End If

                                If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("MainTranx")) <> "" Then
                                    If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("MainTranx")).Length > 200 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", intRowNo + 1, enumCOAValidation.MaxNoFigures, "two hundred (200)", "", "")
                                        pf_ImportNTFSTranxExcelValidation = False
                                        blnValidate = False
                                    End If

                                    If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("MainTranx")).Length > 0 Then
                                        strMainLeftSpace = .Rows(intRowNo).Item("MainTranx").ToString.Substring(0, 1)
                                        If strMainLeftSpace = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", intRowNo + 1, enumCOAValidation.DectectSpacePrefix, "NTFS Transaction Main", "", "")
                                            pf_ImportNTFSTranxExcelValidation = False
                                            blnValidate = False
                                        End If

                                        strMainLeftSpace = .Rows(intRowNo).Item("MainTranx").ToString.Substring(.Rows(intRowNo).Item("MainTranx").ToString.Length - 1, 1)
                                        If strMainLeftSpace = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", intRowNo + 1, enumCOAValidation.DectectSpacePostfix, "NTFS Transaction Main", "", "")
                                            pf_ImportNTFSTranxExcelValidation = False
                                            blnValidate = False
                                        End If
                                    End If
                                End If
                            End If

                            ' Column H is optional and is checked like column C: at most 200
                            ' characters and no space at either end.
                            If blnValidate Then
                                If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("MainAlternateText")) <> "" Then
                                    If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("MainAlternateText")).Length > 200 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "H", intRowNo + 1, enumCOAValidation.MaxNoFigures, "two hundred (200)", "", "")
                                        pf_ImportNTFSTranxExcelValidation = False
                                        blnValidate = False
                                    End If

                                    If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("MainAlternateText")).Length > 0 Then
                                        strMainAlternateText = .Rows(intRowNo).Item("MainAlternateText").ToString.Substring(0, 1)
                                        If strMainAlternateText = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "H", intRowNo + 1, enumCOAValidation.DectectSpacePrefix, "NTFS Main Transaction Alternate Text", "", "")
                                            pf_ImportNTFSTranxExcelValidation = False
                                            blnValidate = False
                                        End If

                                        strMainAlternateText = .Rows(intRowNo).Item("MainAlternateText").ToString.Substring(.Rows(intRowNo).Item("MainAlternateText").ToString.Length - 1, 1)
                                        If strMainAlternateText = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "H", intRowNo + 1, enumCOAValidation.DectectSpacePostfix, "NTFS Main Transaction Alternate Text", "", "")
                                            pf_ImportNTFSTranxExcelValidation = False
                                            blnValidate = False
                                        End If
                                    End If
                                End If
                            End If

                            If blnValidate Then
                                If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("MainHideRptRow")) <> "" Then
                                    If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("MainHideRptRow")).ToLower <> "y" Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "I", intRowNo + 1, enumCOAValidation.OnlyYAllowed, "", "", "")
                                        pf_ImportNTFSTranxExcelValidation = False
                                        blnValidate = False
                                    End If
                                End If
                            End If

                            If blnValidate Then
                                If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("MainHideRptRowDesc")) <> "" Then
                                    If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("MainHideRptRowDesc")).ToLower <> "y" Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "J", intRowNo + 1, enumCOAValidation.OnlyYAllowed, "", "", "")
                                        pf_ImportNTFSTranxExcelValidation = False
                                        blnValidate = False
                                    End If
                                End If
                            End If

                            ' K and L are checked together, as F and G are. The section code
                            ' follows the same eight-character and no-space rules as the other
                            ' codes.
                            If blnValidate Then
                                If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("SectionCode")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "K", intRowNo + 1, enumCOAValidation.IsMissing, "NTFS Section Code", "", "")
                                    pf_ImportNTFSTranxExcelValidation = False
                                    blnValidate = False
                                End If

                                If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("SectionCode")) <> "" Then
                                    If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("SectionCode")).Length > 8 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "K", intRowNo + 1, enumCOAValidation.MaxNoFigures, "eight (8)", "", "")
                                        pf_ImportNTFSTranxExcelValidation = False
                                        blnValidate = False
                                    End If

                                    If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("SectionCode")).Length > 0 Then
                                        Dim strCode As String = .Rows(intRowNo).Item("SectionCode").ToString
                                        If strCode.Contains(" ") Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "K", intRowNo + 1, 9, clsError.resourcesError.GetString("CodeWithSpace"), "", "")
                                            pf_ImportNTFSTranxExcelValidation = False
                                            blnValidate = False
                                        End If
                                    End If
                                End If

                                If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("Section")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "L", intRowNo + 1, enumCOAValidation.IsMissing, "NTFS Section", "", "")
                                    pf_ImportNTFSTranxExcelValidation = False
                                    blnValidate = False
                                End If

                                If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("Section")) <> "" Then
                                    ' The section description limit is 100, which matches the
                                    ' NVarChar(100) @Description in gf_SaveNTFSSection. Main and
                                    ' sub descriptions allow 200, matching their NVarChar(200)
                                    ' parameters.
                                    If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("Section")).Length > 100 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "L", intRowNo + 1, enumCOAValidation.MaxNoFigures, "hundred (100)", "", "")
                                        pf_ImportNTFSTranxExcelValidation = False
                                        blnValidate = False
                                    End If

                                    If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("Section")).Length > 0 Then
                                        strSectionLeftSpace = .Rows(intRowNo).Item("Section").ToString.Substring(0, 1)
                                        If strSectionLeftSpace = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "L", intRowNo + 1, enumCOAValidation.DectectSpacePrefix, "NTFS Section", "", "")
                                            pf_ImportNTFSTranxExcelValidation = False
                                            blnValidate = False
                                        End If

                                        strSectionLeftSpace = .Rows(intRowNo).Item("Section").ToString.Substring(.Rows(intRowNo).Item("Section").ToString.Length - 1, 1)
                                        If strSectionLeftSpace = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "L", intRowNo + 1, enumCOAValidation.DectectSpacePostfix, "NTFS Section", "", "")
                                            pf_ImportNTFSTranxExcelValidation = False
                                            blnValidate = False
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End With
                End If
            End With
        Catch ex As Exception
            ' An exception returns False without logging anything for it. The caller then shows
            ' its failed-first-pass message, which points to the ErrorList sheet.
            pf_ImportNTFSTranxExcelValidation = False
        End Try
    End Function

    ''' <summary>
    ''' This is the database and in-sheet clash pass. Each row becomes new entries in the three
    ''' tables only when none of its sub item, main item or section clashes.
    ''' </summary>
    Private Function gf_ValidatedImportNTFSTranxExcel(ByRef lExcelDataset As DataSet, _
                                             ByRef tblErrorLog As DataTable, _
                                             ByRef dtblNTFSTranxSub As DataTable, _
                                             ByRef dtblNTFSTranxMain As DataTable, _
                                             ByRef dtblNTFSSection As DataTable, _
                                             ByRef sOriWorksheetName As String) As Boolean
        Dim blnValidate As Boolean
        Dim intRowNo As Integer
        Dim strFin_Notes_SubTranx_Code As String
        Dim strSubAlternateText As String
        Dim strSubHideRptRow As String
        Dim strSubHideRptRowDesc As String
        Dim strFin_Notes_MainTranx_Code As String
        Dim strMainAlternateText As String
        Dim strMainHideRptRow As String
        Dim strMainHideRptRowDesc As String
        Dim strFin_Notes_Section_Code As String
        Dim strSubCode As String
        Dim strSubDesc As String
        Dim strMainCode As String
        Dim strMainDesc As String
        Dim strSectionCode As String
        Dim strSectionDesc As String
        Dim drNTFSTranxSub() As DataRow
        Dim strCodeReplace As String
        Dim strDescReplace As String
        Dim drNTFSTranxMain() As DataRow
        Dim drNTFSSection() As DataRow
        Dim drNewNTFSSub As DataRow
        Dim strMainCodeReplace As String
        Dim strMainDescReplace As String
        Dim drNewNTFSTranxMain As DataRow
        Dim strSectionCodeReplace As String
        Dim strSectionDescReplace As String
        Dim drNewNTFSSection As DataRow

        Try
            ' Starts True and only ever turns False, so every row is still checked and logged
            ' after the first failure.
            gf_ValidatedImportNTFSTranxExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' For each row the steps run in this order: sub lookup and clashes,
                            ' sub flags, main lookup and clashes, the sub-to-main link, main
                            ' flags, section lookup and clashes, the main-to-section link, then
                            ' the new entries. Each step after the first runs only while
                            ' blnValidate is True, so a row reports at most one clash here.
                            For intRowNo = 0 To .Rows.Count - 1
                                blnValidate = True
                                ' All keys are reset on every row. This stops a key found for an
                                ' earlier row from making a new item look existing.
                                strFin_Notes_SubTranx_Code = ""
                                strSubAlternateText = ""
                                strSubHideRptRow = ""
                                strSubHideRptRowDesc = ""
                                strFin_Notes_MainTranx_Code = ""
                                strMainAlternateText = ""
                                strMainHideRptRow = ""
                                strMainHideRptRowDesc = ""
                                strFin_Notes_Section_Code = ""
                                ' This is an exact code-and-description lookup in the stored sub
                                ' items of the current group. A match means the row refers to an
                                ' existing sub item, and the clash checks below are skipped. The
                                ' key stays "" when there is no match.
                                gf_ValidatedNTFSTranxSub(Trim(.Rows(intRowNo).Item("SubTranxCode")), Trim(.Rows(intRowNo).Item("SubTranx")), strFin_Notes_SubTranx_Code)

                                If strFin_Notes_SubTranx_Code = "" Then
                                    ' The code is already stored under another description, which
                                    ' gives error 7 on column A.
                                    If gf_ValidatedNTFSTranxSubDuplicated(Trim(.Rows(intRowNo).Item("SubTranxCode")), Trim(.Rows(intRowNo).Item("SubTranx"))) Then
                                        ' A code already stored with another description rejects
                                        ' the row on column A, whatever the rest of the row holds.
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intRowNo + 1, enumCOAValidation.UPDATEPROCESS, "NTFS transaction sub", "", "")
                                        gf_ValidatedImportNTFSTranxExcel = False
                                        blnValidate = False
                                    End If
                                End If

                                If blnValidate Then
                                    If strFin_Notes_SubTranx_Code = "" Then
                                        ' The description is already stored under another code,
                                        ' which gives error 13 on column B.
                                        If gf_ValidatedNTFSTranxSubDescDuplicated(Trim(.Rows(intRowNo).Item("SubTranxCode")), Trim(.Rows(intRowNo).Item("SubTranx"))) Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", intRowNo + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE, "NTFS transaction sub", "", "")
                                            gf_ValidatedImportNTFSTranxExcel = False
                                            blnValidate = False
                                        End If
                                    End If
                                End If

                                ' The in-sheet checks compare against dtblNTFSTranxSub, which
                                ' holds only rows added earlier in this loop. They catch clashes
                                ' between sheet rows that the database queries cannot see, because
                                ' nothing from this sheet has been saved yet.
                                If blnValidate Then
                                    If strFin_Notes_SubTranx_Code = "" Then
                                        ' These checks compare with items already added from
                                        ' earlier rows of this same sheet. On the first new item
                                        ' the table is empty and nothing is compared.
                                        If dtblNTFSTranxSub.Rows.Count > 0 Then
                                            ' The value is trimmed before comparison, which is the
                                            ' same trimmed form that is stored if the row is
                                            ' added.
                                            strSubCode = Trim(.Rows(intRowNo).Item("SubTranxCode"))
                                            ' Single quotes are doubled because DataTable.Select
                                            ' uses quoted literals. For example, O'Neil becomes
                                            ' 'O''Neil' in the filter.
                                            strSubCode = strSubCode.Replace("'", "''")

                                            strSubDesc = Trim(.Rows(intRowNo).Item("SubTranx"))
                                            strSubDesc = strSubDesc.Replace("'", "''")

                                            ' The same code appears earlier in the sheet with a
                                            ' different description. The error names the source
                                            ' worksheet.
                                            drNTFSTranxSub = dtblNTFSTranxSub.Select("Code = '" & strSubCode & "' AND Description <> '" & strSubDesc & "'")
                                            ' Worked example: row 1 adds S01 / Cash. A later row
                                            ' S01 / Bank finds row 1 through Code = 'S01' AND
                                            ' Description <> 'Bank' and is logged on column A. A
                                            ' later row S02 / Cash matches nothing here, fails the
                                            ' next filter instead, and is logged on column B.
                                            If drNTFSTranxSub.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intRowNo + 1, enumCOAValidation.RECORDEXISTS_BUTDIFFERENTDESC, "NTFS transaction sub", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSTranxExcel = False
                                                blnValidate = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnValidate Then
                                    If strFin_Notes_SubTranx_Code = "" Then
                                        If dtblNTFSTranxSub.Rows.Count > 0 Then
                                            strCodeReplace = Trim(.Rows(intRowNo).Item("SubTranxCode"))
                                            strCodeReplace = strCodeReplace.Replace("'", "''")

                                            strDescReplace = Trim(.Rows(intRowNo).Item("SubTranx"))
                                            strDescReplace = strDescReplace.Replace("'", "''")

                                            ' The same description appears earlier in the sheet
                                            ' under a different code.
                                            drNTFSTranxSub = dtblNTFSTranxSub.Select("Code <> '" & strCodeReplace & "' AND Description = '" & strDescReplace & "'")
                                            If drNTFSTranxSub.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", intRowNo + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE_SAME_DESCRIPTION, "NTFS transaction sub", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSTranxExcel = False
                                                blnValidate = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnValidate Then
                                    If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("SubAlternateText")) <> "" Then
                                        ' Alternate text is stored without Trim. The first pass
                                        ' already rejected leading and trailing spaces.
                                        strSubAlternateText = .Rows(intRowNo).Item("SubAlternateText")
                                    Else
                                        strSubAlternateText = ""
                                    End If
                                End If

                                If blnValidate Then
                                    If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("SubHideRptRow")) <> "" Then
                                        ' "Yes" and "No" are strings in the working tables. The
                                        ' save routines turn exactly "Yes" into a True bit and
                                        ' anything else into False.
                                        strSubHideRptRow = "Yes"
                                    Else
                                        strSubHideRptRow = "No"
                                    End If
                                End If

                                If blnValidate Then
                                    If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("SubHideRptRowDesc")) <> "" Then
                                        strSubHideRptRowDesc = "Yes"
                                    Else
                                        strSubHideRptRowDesc = "No"
                                    End If
                                End If

                                ' The main item is looked up even when the sub item is already
                                ' stored, because the link checks below need both keys.
                                If blnValidate Then
                                    gf_ValidatedNTFSTranxMain(Trim(.Rows(intRowNo).Item("MainTranxCode")), Trim(.Rows(intRowNo).Item("MainTranx")), strFin_Notes_MainTranx_Code)
                                End If

                                If blnValidate Then
                                    ' As with sub items, a main code stored with another
                                    ' description rejects the row on column F, and a main
                                    ' description stored under another code rejects it on column
                                    ' G.
                                    If strFin_Notes_MainTranx_Code = "" Then
                                        If gf_ValidatedNTFSTranxMainDuplicated(Trim(.Rows(intRowNo).Item("MainTranxCode")), Trim(.Rows(intRowNo).Item("MainTranx"))) Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", intRowNo + 1, enumCOAValidation.UPDATEPROCESS, "NTFS transaction main", "", "")
                                            gf_ValidatedImportNTFSTranxExcel = False
                                            blnValidate = False
                                        End If
                                    End If
                                End If

                                If blnValidate Then
                                    If strFin_Notes_MainTranx_Code = "" Then
                                        If gf_ValidatedNTFSTranxMainDescDuplicated(Trim(.Rows(intRowNo).Item("MainTranxCode")), Trim(.Rows(intRowNo).Item("MainTranx"))) Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", intRowNo + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE, "NTFS transaction main", "", "")
                                            gf_ValidatedImportNTFSTranxExcel = False
                                            blnValidate = False
                                        End If
                                    End If
                                End If

                                ' These filters compare against main items added from earlier rows
                                ' of this sheet. An exact repeat of the same code and description
                                ' matches neither filter, so many sub rows can name one new main
                                ' item.
                                If blnValidate Then
                                    If strFin_Notes_MainTranx_Code = "" Then
                                        If dtblNTFSTranxMain.Rows.Count > 0 Then
                                            strMainCode = Trim(.Rows(intRowNo).Item("MainTranxCode"))
                                            strMainCode = strMainCode.Replace("'", "''")

                                            strMainDesc = Trim(.Rows(intRowNo).Item("MainTranx"))
                                            strMainDesc = strMainDesc.Replace("'", "''")

                                            drNTFSTranxMain = dtblNTFSTranxMain.Select("Code = '" & strMainCode & "' AND Description <> '" & strMainDesc & "'")
                                            If drNTFSTranxMain.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", intRowNo + 1, enumCOAValidation.RECORDEXISTS_BUTDIFFERENTDESC, "NTFS transaction main", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSTranxExcel = False
                                                blnValidate = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnValidate Then
                                    If strFin_Notes_MainTranx_Code = "" Then
                                        If dtblNTFSTranxMain.Rows.Count > 0 Then
                                            strMainCodeReplace = Trim(.Rows(intRowNo).Item("MainTranxCode"))
                                            strMainCodeReplace = strMainCodeReplace.Replace("'", "''")

                                            strMainDescReplace = Trim(.Rows(intRowNo).Item("MainTranx"))
                                            strMainDescReplace = strMainDescReplace.Replace("'", "''")

                                            drNTFSTranxMain = dtblNTFSTranxMain.Select("Code <> '" & strMainCodeReplace & "' AND Description = '" & strMainDescReplace & "'")
                                            If drNTFSTranxMain.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", intRowNo + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE_SAME_DESCRIPTION, "NTFS transaction main", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSTranxExcel = False
                                                blnValidate = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnValidate Then
                                    ' The sub item is stored but this main item is not. An
                                    ' existing sub item cannot be attached to a new main item
                                    ' through import, so the row is rejected.
                                    If strFin_Notes_SubTranx_Code <> "" And strFin_Notes_MainTranx_Code = "" Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intRowNo + 1, enumCOAValidation.ResourceErrorMessage, "SubTranxNoMatchMainTranx", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSTranxExcel = False
                                        blnValidate = False
                                    End If
                                End If

                                If blnValidate Then
                                    If strFin_Notes_SubTranx_Code <> "" And strFin_Notes_MainTranx_Code <> "" Then
                                        ' Both are stored but are not linked to each other in
                                        ' M_Notes_SubTranx. The import only accepts the stored
                                        ' pairing.
                                        If gf_ValidatedNTFSSubMainTranxData(strFin_Notes_SubTranx_Code, strFin_Notes_MainTranx_Code) = False Then
                                            ' For example, a sub item stored with key 12 under
                                            ' main key 5, on a row that names a stored main item
                                            ' with key 7, finds no stored row for the pair 12 and
                                            ' 7 and is logged on column G.
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", intRowNo + 1, enumCOAValidation.ResourceErrorMessage, "SubTranxNoMatchMainTranx", sOriWorksheetName, "")
                                            gf_ValidatedImportNTFSTranxExcel = False
                                            blnValidate = False
                                        End If
                                    End If
                                End If

                                If blnValidate Then
                                    If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("MainAlternateText")) <> "" Then
                                        strMainAlternateText = .Rows(intRowNo).Item("MainAlternateText")
                                    Else
                                        strMainAlternateText = ""
                                    End If
                                End If

                                ' Main flags become "Yes" or "No" here. They are used only if this
                                ' row creates a new main entry.
                                If blnValidate Then
                                    If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("MainHideRptRow")) <> "" Then
                                        strMainHideRptRow = "Yes"
                                    Else
                                        strMainHideRptRow = "No"
                                    End If

                                    If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("MainHideRptRowDesc")) <> "" Then
                                        strMainHideRptRowDesc = "Yes"
                                    Else
                                        strMainHideRptRowDesc = "No"
                                    End If
                                End If

                                If blnValidate Then
                                    ' The section is looked up in the same way. Its stored key
                                    ' comes back through the third argument, or the value stays ''
                                    ' when there is no exact match.
                                    gf_ValidatedNTFSSection(Trim(.Rows(intRowNo).Item("SectionCode")), Trim(.Rows(intRowNo).Item("Section")), strFin_Notes_Section_Code)
                                End If

                                ' Section clashes are logged on column K for a code stored with
                                ' another description, and on column L for a description stored
                                ' under another code.
                                If blnValidate Then
                                    If strFin_Notes_Section_Code = "" Then
                                        If gf_ValidatedNTFSSectionDuplicated(Trim(.Rows(intRowNo).Item("SectionCode")), Trim(.Rows(intRowNo).Item("Section"))) Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "K", intRowNo + 1, enumCOAValidation.UPDATEPROCESS, "NTFS section", "", "")
                                            gf_ValidatedImportNTFSTranxExcel = False
                                            blnValidate = False
                                        End If
                                    End If
                                End If

                                If blnValidate Then
                                    If strFin_Notes_Section_Code = "" Then
                                        If gf_ValidatedNTFSSectionDescDuplicated(Trim(.Rows(intRowNo).Item("SectionCode")), Trim(.Rows(intRowNo).Item("Section"))) Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "L", intRowNo + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE, "NTFS section", "", "")
                                            gf_ValidatedImportNTFSTranxExcel = False
                                            blnValidate = False
                                        End If
                                    End If
                                End If

                                ' In-sheet section clashes filter on SectionCode and Section, the
                                ' column names of the section table.
                                If blnValidate Then
                                    If strFin_Notes_Section_Code = "" Then
                                        If dtblNTFSSection.Rows.Count > 0 Then
                                            strSectionCode = Trim(.Rows(intRowNo).Item("SectionCode"))
                                            strSectionCode = strSectionCode.Replace("'", "''")

                                            strSectionDesc = Trim(.Rows(intRowNo).Item("Section"))
                                            strSectionDesc = strSectionDesc.Replace("'", "''")

                                            drNTFSSection = dtblNTFSSection.Select("SectionCode = '" & strSectionCode & "' AND Section <> '" & strSectionDesc & "'")
                                            If drNTFSSection.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "K", intRowNo + 1, enumCOAValidation.RECORDEXISTS_BUTDIFFERENTDESC, "NTFS section", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSTranxExcel = False
                                                blnValidate = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnValidate Then
                                    If strFin_Notes_Section_Code = "" Then
                                        If dtblNTFSSection.Rows.Count > 0 Then
                                            strSectionCodeReplace = Trim(.Rows(intRowNo).Item("SectionCode"))
                                            strSectionCodeReplace = strSectionCodeReplace.Replace("'", "''")

                                            strSectionDescReplace = Trim(.Rows(intRowNo).Item("Section"))
                                            strSectionDescReplace = strSectionDescReplace.Replace("'", "''")

                                            drNTFSSection = dtblNTFSSection.Select("SectionCode <> '" & strSectionCodeReplace & "' AND Section = '" & strSectionDescReplace & "'")
                                            If drNTFSSection.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "L", intRowNo + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE_SAME_DESCRIPTION, "NTFS section", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSTranxExcel = False
                                                blnValidate = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnValidate Then
                                    ' The main item is stored but this section is not, so the row
                                    ' is rejected in the same way as a sub item whose main item is
                                    ' new.
                                    If strFin_Notes_MainTranx_Code <> "" And strFin_Notes_Section_Code = "" Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "K", intRowNo + 1, enumCOAValidation.ResourceErrorMessage, "MainTranxNoMatchSection", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSTranxExcel = False
                                        blnValidate = False
                                    End If
                                End If

                                If blnValidate Then
                                    ' Both are stored, but the stored main item does not belong to
                                    ' this section.
                                    If strFin_Notes_MainTranx_Code <> "" And strFin_Notes_Section_Code <> "" Then
                                        If gf_ValidatedNTFSMainTranxSectionData(strFin_Notes_MainTranx_Code, strFin_Notes_Section_Code) = False Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "L", intRowNo + 1, enumCOAValidation.ResourceErrorMessage, "MainTranxNoMatchSection", sOriWorksheetName, "")
                                            gf_ValidatedImportNTFSTranxExcel = False
                                            blnValidate = False
                                        End If
                                    End If
                                End If

                                '-------------------------------------------------------
                                If blnValidate Then
                                    If strFin_Notes_SubTranx_Code = "" Then
                                        drNewNTFSSub = dtblNTFSTranxSub.NewRow
                                        drNewNTFSSub.Item("Code") = Trim(.Rows(intRowNo).Item("SubTranxCode"))
                                        drNewNTFSSub.Item("Description") = Trim(.Rows(intRowNo).Item("SubTranx"))
                                        ' With no alternate text, the description is copied into
                                        ' AlternateText and IsAlternateText is "No". The export
                                        ' query outputs '' for that case, so the column reads back
                                        ' blank.
                                        If strSubAlternateText = "" Then
                                            drNewNTFSSub.Item("IsAlternateText") = "No"
                                            drNewNTFSSub.Item("AlternateText") = Trim(.Rows(intRowNo).Item("SubTranx"))
                                        Else
                                            drNewNTFSSub.Item("IsAlternateText") = "Yes"
                                            drNewNTFSSub.Item("AlternateText") = strSubAlternateText
                                        End If
                                        ' This is left '' when the main item is not stored yet.
                                        ' gf_SaveNTFSTranxMain fills it after inserting that main
                                        ' item.
                                        drNewNTFSSub.Item("Fin_Notes_MainTranx_Code") = strFin_Notes_MainTranx_Code
                                        drNewNTFSSub.Item("MainTranxCode") = Trim(.Rows(intRowNo).Item("MainTranxCode"))
                                        drNewNTFSSub.Item("HideRptRow") = strSubHideRptRow
                                        drNewNTFSSub.Item("HideRptRowDesc") = strSubHideRptRowDesc
                                        dtblNTFSTranxSub.Rows.Add(drNewNTFSSub)

                                    End If

                                    ' IsAlternateText, AlternateText and the two flags come from
                                    ' the first sheet row that brings in this main item. Later
                                    ' rows with the same code and description reuse that entry
                                    ' without their values being compared.
                                    If strFin_Notes_MainTranx_Code = "" Then
                                        strMainCodeReplace = Trim(.Rows(intRowNo).Item("MainTranxCode"))
                                        strMainCodeReplace = strMainCodeReplace.Replace("'", "''")

                                        strMainDescReplace = Trim(.Rows(intRowNo).Item("MainTranx"))
                                        strMainDescReplace = strMainDescReplace.Replace("'", "''")

                                        ' One main item usually appears on many sheet rows, one
                                        ' per sub item, so it is added only on the first row with
                                        ' that exact code and description. Later rows with the
                                        ' same pair reuse that row.
                                        drNTFSTranxMain = dtblNTFSTranxMain.Select("Code = '" & strMainCodeReplace & "' AND Description = '" & strMainDescReplace & "'")
                                        If drNTFSTranxMain.Length = 0 Then
                                            drNewNTFSTranxMain = dtblNTFSTranxMain.NewRow
                                            drNewNTFSTranxMain.Item("Code") = Trim(.Rows(intRowNo).Item("MainTranxCode"))
                                            drNewNTFSTranxMain.Item("Description") = Trim(.Rows(intRowNo).Item("MainTranx"))
                                            If strMainAlternateText = "" Then
                                                drNewNTFSTranxMain.Item("IsAlternateText") = "No"
                                                drNewNTFSTranxMain.Item("AlternateText") = Trim(.Rows(intRowNo).Item("MainTranx"))
                                            Else
                                                drNewNTFSTranxMain.Item("IsAlternateText") = "Yes"
                                                drNewNTFSTranxMain.Item("AlternateText") = strMainAlternateText
                                            End If
                                            ' This is left '' when the section is not stored yet.
                                            ' gf_SaveNTFSSection fills it after the section
                                            ' insert.
                                            drNewNTFSTranxMain.Item("Fin_Notes_Section_Code") = strFin_Notes_Section_Code
                                            drNewNTFSTranxMain.Item("SectionCode") = Trim(.Rows(intRowNo).Item("SectionCode"))
                                            drNewNTFSTranxMain.Item("HideRptRow") = strMainHideRptRow
                                            drNewNTFSTranxMain.Item("HideRptRowDesc") = strMainHideRptRowDesc
                                            dtblNTFSTranxMain.Rows.Add(drNewNTFSTranxMain)
                                        End If
                                    End If

                                    If strFin_Notes_Section_Code = "" Then
                                        strSectionCodeReplace = Trim(.Rows(intRowNo).Item("SectionCode"))
                                        strSectionCodeReplace = strSectionCodeReplace.Replace("'", "''")

                                        strSectionDescReplace = Trim(.Rows(intRowNo).Item("Section"))
                                        strSectionDescReplace = strSectionDescReplace.Replace("'", "''")

                                        ' Sections are added only once per code and description
                                        ' pair, for the same reason as main items.
                                        drNTFSSection = dtblNTFSSection.Select("SectionCode = '" & strSectionCodeReplace & "' AND Section = '" & strSectionDescReplace & "'")
                                        If drNTFSSection.Length = 0 Then
                                            drNewNTFSSection = dtblNTFSSection.NewRow
                                            drNewNTFSSection.Item("SectionCode") = Trim(.Rows(intRowNo).Item("SectionCode"))
                                            drNewNTFSSection.Item("Section") = Trim(.Rows(intRowNo).Item("Section"))
                                            dtblNTFSSection.Rows.Add(drNewNTFSSection)
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Errors are reported and then treated as failed validation, so nothing is saved.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportNTFSTranxExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Looks up a stored sub item by exact code and description in the current group and returns
    ''' its key through the third argument. The Boolean result reports whether a match was found,
    ''' but the caller tests the returned key instead.
    ''' </summary>
    Private Function gf_ValidatedNTFSTranxSub(ByRef sCode As String, _
                                               ByRef sDesc As String, _
                                               ByRef sFin_Notes_SubTranx_Code As String) As Boolean
        Dim strSQL As String
        Dim strCodeReplace As String
        Dim strDescReplace As String
        Dim dsNTFSTranxSub As DataSet

        Try
            ' The key argument is written only on a match, so it keeps whatever the caller passed
            ' when nothing is found. The clash pass resets it to "" for every row before calling.
            gf_ValidatedNTFSTranxSub = False
            strSQL = ""
            dsNTFSTranxSub = New DataSet
            strCodeReplace = sCode
            strCodeReplace = strCodeReplace.Replace("'", "''")
            strDescReplace = sDesc
            strDescReplace = strDescReplace.Replace("'", "''")

            ' Quotes are doubled for the SQL literal, and the query is restricted to the current
            ' GroupId. WITH (NOLOCK) reads without shared locks, so uncommitted rows can be
            ' returned.
            strSQL = "SELECT Fin_Notes_SubTranx_Code " & _
                        "FROM M_Notes_SubTranx WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND Code = '" & strCodeReplace & "' AND " & _
                                "Description = '" & strDescReplace & "'"

            dsNTFSTranxSub = clsConnection.gf_ExecuteDataset(strSQL)
            With dsNTFSTranxSub
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The surrogate key is returned as a string. An empty string means not
                            ' found, which is what the caller tests.
                            sFin_Notes_SubTranx_Code = CType(.Rows(0).Item("Fin_Notes_SubTranx_Code"), String)
                            gf_ValidatedNTFSTranxSub = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' A failed query is passed on to the caller.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Called only after the exact lookup found nothing. True means the code is stored in this
    ''' group with a different description, and the row is rejected on column A.
    ''' </summary>
    Private Function gf_ValidatedNTFSTranxSubDuplicated(ByRef sCode As String, _
                                                         ByRef sDesc As String) As Boolean
        Dim strSQL As String
        Dim strCodeReplace As String
        Dim strDescReplace As String
        Dim dsNTFSTranxSub As DataSet

        Try
            gf_ValidatedNTFSTranxSubDuplicated = False
            strSQL = ""
            dsNTFSTranxSub = New DataSet
            strCodeReplace = sCode
            strCodeReplace = strCodeReplace.Replace("'", "''")
            strDescReplace = sDesc
            strDescReplace = strDescReplace.Replace("'", "''")

            ' A hit means the code exists in this group with a different description.
            strSQL = "SELECT * " & _
                        "FROM M_Notes_SubTranx WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND Code = '" & strCodeReplace & "' AND " & _
                                "      Description <> '" & strDescReplace & "'"

            dsNTFSTranxSub = clsConnection.gf_ExecuteDataset(strSQL)
            With dsNTFSTranxSub
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSTranxSubDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' A query error is passed on to the caller.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Called only after the two checks above found nothing. True means the description is stored
    ''' in this group under a different code, and the row is rejected on column B.
    ''' </summary>
    Private Function gf_ValidatedNTFSTranxSubDescDuplicated(ByRef sCode As String, _
                                                             ByRef sDesc As String) As Boolean
        Dim strSQL As String
        Dim strCodeReplace As String
        Dim strDescReplace As String
        Dim dsNTFSTranxSub As DataSet

        Try
            gf_ValidatedNTFSTranxSubDescDuplicated = False
            strSQL = ""
            dsNTFSTranxSub = New DataSet
            strCodeReplace = sCode
            strCodeReplace = strCodeReplace.Replace("'", "''")
            strDescReplace = sDesc
            strDescReplace = strDescReplace.Replace("'", "''")

            ' A hit means the description exists in this group under a different code.
            strSQL = "SELECT * " & _
                        "FROM M_Notes_SubTranx WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND Code <> '" & strCodeReplace & "' AND " & _
                                "      Description = '" & strDescReplace & "'"

            dsNTFSTranxSub = clsConnection.gf_ExecuteDataset(strSQL)
            With dsNTFSTranxSub
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSTranxSubDescDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same exact code-and-description lookup as for sub items, but on M_Notes_MainTranx. A match
    ''' returns the main key through the third argument.
    ''' </summary>
    Private Function gf_ValidatedNTFSTranxMain(ByRef sCode As String, _
                                               ByRef sDesc As String, _
                                               ByRef sFin_Notes_MainTranx_Code As String) As Boolean
        Dim strSQL As String
        Dim strCodeReplace As String
        Dim strDescReplace As String
        Dim dsNTFSTranxMain As DataSet

        Try
            gf_ValidatedNTFSTranxMain = False
            strSQL = ""
            dsNTFSTranxMain = New DataSet
            strCodeReplace = sCode
            strCodeReplace = strCodeReplace.Replace("'", "''")
            strDescReplace = sDesc
            strDescReplace = strDescReplace.Replace("'", "''")

            strSQL = "SELECT Fin_Notes_MainTranx_Code " & _
                        "FROM M_Notes_MainTranx WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND Code = '" & strCodeReplace & "' AND " & _
                                "Description = '" & strDescReplace & "'"

            dsNTFSTranxMain = clsConnection.gf_ExecuteDataset(strSQL)
            With dsNTFSTranxMain
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_Notes_MainTranx_Code = CType(.Rows(0).Item("Fin_Notes_MainTranx_Code"), String)
                            gf_ValidatedNTFSTranxMain = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' True means the main code is stored in this group with another description, and the row is
    ''' rejected on column F.
    ''' </summary>
    Private Function gf_ValidatedNTFSTranxMainDuplicated(ByRef sCode As String, _
                                                         ByRef sDesc As String) As Boolean
        Dim strSQL As String
        Dim strCodeReplace As String
        Dim strDescReplace As String
        Dim dsNTFSTranxMain As DataSet

        Try
            gf_ValidatedNTFSTranxMainDuplicated = False
            strSQL = ""
            dsNTFSTranxMain = New DataSet
            strCodeReplace = sCode
            strCodeReplace = strCodeReplace.Replace("'", "''")
            strDescReplace = sDesc
            strDescReplace = strDescReplace.Replace("'", "''")

            strSQL = "SELECT * " & _
                        "FROM M_Notes_MainTranx WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND Code = '" & strCodeReplace & "' AND " & _
                                "      Description <> '" & strDescReplace & "'"

            dsNTFSTranxMain = clsConnection.gf_ExecuteDataset(strSQL)
            With dsNTFSTranxMain
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSTranxMainDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' True means the main description is stored in this group under another code, and the row is
    ''' rejected on column G.
    ''' </summary>
    Private Function gf_ValidatedNTFSTranxMainDescDuplicated(ByRef sCode As String, _
                                                             ByRef sDesc As String) As Boolean
        Dim strSQL As String
        Dim strCodeReplace As String
        Dim strDescReplace As String
        Dim dsNTFSTranxMain As DataSet

        Try
            gf_ValidatedNTFSTranxMainDescDuplicated = False
            strSQL = ""
            dsNTFSTranxMain = New DataSet
            strCodeReplace = sCode
            strCodeReplace = strCodeReplace.Replace("'", "''")
            strDescReplace = sDesc
            strDescReplace = strDescReplace.Replace("'", "''")

            strSQL = "SELECT * " & _
                        "FROM M_Notes_MainTranx WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND Code <> '" & strCodeReplace & "' AND " & _
                                "      Description = '" & strDescReplace & "'"

            dsNTFSTranxMain = clsConnection.gf_ExecuteDataset(strSQL)
            With dsNTFSTranxMain
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSTranxMainDescDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Checks that a stored sub item is linked to the given stored main item. With no As clause the
    ''' function returns an Object holding the Boolean, which the caller compares with False. Unlike
    ''' the lookups, it does not rethrow a query error: the Catch returns False, so the row is
    ''' logged as a link mismatch.
    ''' </summary>
    Private Function gf_ValidatedNTFSSubMainTranxData(ByRef sFin_Notes_SubTranx_Code As String, ByRef sFin_Notes_MainTranx_Code As String)
        Dim strSQL As String
        Dim dsNTFSSubMainTranx As DataSet

        Try
            gf_ValidatedNTFSSubMainTranxData = False
            strSQL = ""
            dsNTFSSubMainTranx = New DataSet

            ' The keys are inserted as-is because both come from the database lookups, not from
            ' the sheet.
            strSQL = "SELECT * " & _
                        "FROM M_Notes_SubTranx WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND Fin_Notes_SubTranx_Code = '" & sFin_Notes_SubTranx_Code & "' AND " & _
                                "      Fin_Notes_MainTranx_Code = '" & sFin_Notes_MainTranx_Code & "'"

            dsNTFSSubMainTranx = clsConnection.gf_ExecuteDataset(strSQL)
            With dsNTFSSubMainTranx
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSSubMainTranxData = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedNTFSSubMainTranxData = False
        End Try
    End Function

    ''' <summary>
    ''' Section lookup with the same shape as the sub and main lookups, but on M_Notes_Section. A
    ''' match returns the section key through the third argument.
    ''' </summary>
    Private Function gf_ValidatedNTFSSection(ByRef sCode As String, _
                                               ByRef sDesc As String, _
                                               ByRef sFin_Notes_Section_Code As String) As Boolean
        Dim strSQL As String
        Dim strCodeReplace As String
        Dim strDescReplace As String
        Dim dsNTFSSection As DataSet

        Try
            gf_ValidatedNTFSSection = False
            strSQL = ""
            dsNTFSSection = New DataSet
            strCodeReplace = sCode
            strCodeReplace = strCodeReplace.Replace("'", "''")
            strDescReplace = sDesc
            strDescReplace = strDescReplace.Replace("'", "''")

            strSQL = "SELECT Fin_Notes_Section_Code " & _
                        "FROM M_Notes_Section WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND Code = '" & strCodeReplace & "' AND " & _
                                "Description = '" & strDescReplace & "'"

            dsNTFSSection = clsConnection.gf_ExecuteDataset(strSQL)
            With dsNTFSSection
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_Notes_Section_Code = CType(.Rows(0).Item("Fin_Notes_Section_Code"), String)
                            gf_ValidatedNTFSSection = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' True means the section code is stored in this group with another description, and the row is
    ''' rejected on column K.
    ''' </summary>
    Private Function gf_ValidatedNTFSSectionDuplicated(ByRef sCode As String, _
                                                       ByRef sDesc As String) As Boolean
        Dim strSQL As String
        Dim strCodeReplace As String
        Dim strDescReplace As String
        Dim dsNTFSSection As DataSet

        Try
            gf_ValidatedNTFSSectionDuplicated = False
            strSQL = ""
            dsNTFSSection = New DataSet
            strCodeReplace = sCode
            strCodeReplace = strCodeReplace.Replace("'", "''")
            strDescReplace = sDesc
            strDescReplace = strDescReplace.Replace("'", "''")

            strSQL = "SELECT * " & _
                        "FROM M_Notes_Section WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND Code = '" & strCodeReplace & "' AND " & _
                                "      Description <> '" & strDescReplace & "'"

            dsNTFSSection = clsConnection.gf_ExecuteDataset(strSQL)
            With dsNTFSSection
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSSectionDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' True means the section description is stored in this group under another code, and the row
    ''' is rejected on column L.
    ''' </summary>
    Private Function gf_ValidatedNTFSSectionDescDuplicated(ByRef sCode As String, _
                                                             ByRef sDesc As String) As Boolean
        Dim strSQL As String
        Dim strCodeReplace As String
        Dim strDescReplace As String
        Dim dsNTFSSection As DataSet

        Try
            gf_ValidatedNTFSSectionDescDuplicated = False
            strSQL = ""
            dsNTFSSection = New DataSet
            strCodeReplace = sCode
            strCodeReplace = strCodeReplace.Replace("'", "''")
            strDescReplace = sDesc
            strDescReplace = strDescReplace.Replace("'", "''")

            strSQL = "SELECT * " & _
                        "FROM M_Notes_Section WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND Code <> '" & strCodeReplace & "' AND " & _
                                "      Description = '" & strDescReplace & "'"

            dsNTFSSection = clsConnection.gf_ExecuteDataset(strSQL)
            With dsNTFSSection
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSSectionDescDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Checks that a stored main item belongs to the given stored section. As with the sub-to-main
    ''' check, there is no As clause, and a query error becomes False, which the caller logs on
    ''' column L.
    ''' </summary>
    Private Function gf_ValidatedNTFSMainTranxSectionData(ByRef sFin_Notes_MainTranx_Code As String, ByRef sFin_Notes_Section_Code As String)
        Dim strSQL As String
        Dim dsNTFSMainTranxSection As DataSet

        Try
            gf_ValidatedNTFSMainTranxSectionData = False
            strSQL = ""
            dsNTFSMainTranxSection = New DataSet

            ' A hit means the stored main item belongs to the given section.
            strSQL = "SELECT * " & _
                        "FROM M_Notes_MainTranx WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND Fin_Notes_MainTranx_Code = '" & sFin_Notes_MainTranx_Code & "' AND " & _
                                "      Fin_Notes_Section_Code = '" & sFin_Notes_Section_Code & "'"

            dsNTFSMainTranxSection = clsConnection.gf_ExecuteDataset(strSQL)
            With dsNTFSMainTranxSection
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSMainTranxSectionData = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedNTFSMainTranxSectionData = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts each new section, writing its audit entry first, and after each insert copies the
    ''' returned key into main rows that are waiting on that section code. It returns False at the
    ''' first failed audit, failed procedure call or exception, and leaves the rollback to
    ''' gf_ImportNTFSTranx.
    ''' </summary>
    Private Function gf_SaveNTFSSection(ByRef dtblNTFSSection As DataTable, _
                                        ByRef dtblNTFSTranxMain As DataTable) As Boolean
        Dim prmFin_Notes_Section_Code As SqlClient.SqlParameter
        Dim prmGroupCode As SqlClient.SqlParameter
        Dim prmCode As SqlClient.SqlParameter
        Dim prmDescription As SqlClient.SqlParameter
        Dim prmLoginID As SqlClient.SqlParameter
        Dim prmFin_Notes_Section_CodeReturn As SqlClient.SqlParameter
        Dim cmdText As String
        Dim intRowNo As Integer
        Dim strSectionCodeReplace As String
        Dim drNTFSTranxMain() As DataRow
        Dim intPassRowSub As Integer

        Try
            gf_SaveNTFSSection = True
            ' Each parameter is created once and reused for every row, with only the values reset.
            ' The key input is always 0 for an insert.
            prmFin_Notes_Section_Code = New SqlClient.SqlParameter("@Fin_Notes_Section_Code", SqlDbType.Int)
            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmCode = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            prmDescription = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            prmLoginID = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            prmFin_Notes_Section_CodeReturn = New SqlClient.SqlParameter("@Fin_Notes_SectionCodeReturn", SqlDbType.Int)
            cmdText = "Finproc_M_Notes_SectionInsert"
            ' The key of the inserted row comes back through this output parameter and is used to
            ' link child rows.
            prmFin_Notes_Section_CodeReturn.Direction = ParameterDirection.Output
            prmFin_Notes_Section_CodeReturn.Value = ""

            prmFin_Notes_Section_Code.Value = 0

            With dtblNTFSSection
                If .Rows.Count > 0 Then
                    For intRowNo = 0 To .Rows.Count - 1
                        prmGroupCode.Value = GroupId
                        prmCode.Value = clsExtended.IsDBStrNull(.Rows(intRowNo).Item("SectionCode"))
                        prmDescription.Value = clsExtended.IsDBStrNull(.Rows(intRowNo).Item("Section"))
                        prmLoginID.Value = LoginId

                        ' The audit entry is written before the insert. A False result makes the
                        ' caller roll back the transaction.
                        If Not clsExtended.gf_AuditTrialInsert("M_NTFS_Section", _
                                                         "", _
                                                         "", _
                                                         "", _
                                                         prmCode.Value, _
                                                         "", _
                                                         "", _
                                                         "", _
                                                         "", _
                                                         "", _
                                                         "", _
                                                         "", _
                                                         "", _
                                                         "", _
                                                         "Insert", _
                                                         True, _
                                                         "") Then
                            gf_SaveNTFSSection = False
                            Exit Function
                        End If

                        ' A return value of 0 from the procedure call is treated as a failed
                        ' insert.
                        If clsConnection.gf_ExecuteStoredProcedure(True, _
                                                                   CommandType.StoredProcedure, _
                                                                   cmdText, _
                                                                   prmFin_Notes_Section_Code, _
                                                                   prmGroupCode, _
                                                                   prmCode, _
                                                                   prmDescription, _
                                                                   prmLoginID, _
                                                                   prmFin_Notes_Section_CodeReturn) = 0 Then
                            gf_SaveNTFSSection = False
                            Exit Function
                        End If

                        ' Child rows are updated only when the procedure returned a key.
                        If clsExtended.IsDBStrNull(prmFin_Notes_Section_CodeReturn.Value) <> "" Then
                            ' The code is read back from the parameter and its quotes are doubled
                            ' for the Select filter below. Matching on the code alone is enough,
                            ' because the clash pass rejects a second new section that reuses a
                            ' code with another description and adds an exact repeat only once.
                            strSectionCodeReplace = CType(prmCode.Value, String)
                            strSectionCodeReplace = strSectionCodeReplace.Replace("'", "''")

                            '---------- Update Existing Main Tranx With New Section Code ----------
                            If Not dtblNTFSTranxMain Is Nothing Then
                                If dtblNTFSTranxMain.Rows.Count > 0 Then
                                    ' This finds main rows whose section was also new in this
                                    ' import, so their Fin_Notes_Section_Code is still ''. They
                                    ' are matched on the sheet code. For example, if section "S1"
                                    ' is inserted and returns 57, every such main row with
                                    ' SectionCode "S1" gets 57 before gf_SaveNTFSTranxMain runs.
                                    drNTFSTranxMain = dtblNTFSTranxMain.Select("Fin_Notes_Section_Code = '' AND SectionCode = '" & strSectionCodeReplace & "'")
                                    If drNTFSTranxMain.Length > 0 Then
                                        For intPassRowSub = 0 To drNTFSTranxMain.Length - 1
                                            ' The output value is copied as returned. The main
                                            ' save later reads it back through IsDBStrNull into
                                            ' its @Fin_Notes_Section_Code parameter.
                                            drNTFSTranxMain(intPassRowSub).Item("Fin_Notes_Section_Code") = prmFin_Notes_Section_CodeReturn.Value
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
            gf_SaveNTFSSection = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts each new main item with its section key, writing its audit entry first, and copies
    ''' each returned key into sub rows that are still waiting on that main code. Like the section
    ''' save, it returns False at the first failure and leaves the rollback to the caller.
    ''' </summary>
    Private Function gf_SaveNTFSTranxMain(ByRef dtblNTFSTranxMain As DataTable, _
                                          ByRef dtblNTFSTranxSub As DataTable) As Boolean
        Dim prmFin_Notes_MainTranx_Code As SqlClient.SqlParameter
        Dim prmGroupCode As SqlClient.SqlParameter
        Dim prmCode As SqlClient.SqlParameter
        Dim prmDescription As SqlClient.SqlParameter
        Dim prmAlternateText As SqlClient.SqlParameter
        Dim prmFin_Notes_Section_Code As SqlClient.SqlParameter
        Dim prmHideRptRow As SqlClient.SqlParameter
        Dim prmHideRptRowDesc As SqlClient.SqlParameter
        Dim prmIsAlternateText As SqlClient.SqlParameter
        Dim prmLoginID As SqlClient.SqlParameter
        Dim prmFin_NTFS_Tranx_Main_CodeReturn As SqlClient.SqlParameter
        Dim cmdText As String
        Dim intRowNo As Integer
        Dim strMainCodeReplace As String
        Dim drNTFSTranxSub() As DataRow
        Dim intPassRowSub As Integer

        Try
            gf_SaveNTFSTranxMain = True
            prmFin_Notes_MainTranx_Code = New SqlClient.SqlParameter("@Fin_Notes_MainTranx_Code", SqlDbType.Int)
            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmCode = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            prmDescription = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 200)
            prmIsAlternateText = New SqlClient.SqlParameter("@IsAlternateText", SqlDbType.Bit)
            prmAlternateText = New SqlClient.SqlParameter("@AlternateText", SqlDbType.NVarChar, 200)
            prmFin_Notes_Section_Code = New SqlClient.SqlParameter("@Fin_Notes_Section_Code", SqlDbType.NVarChar, 20)
            prmHideRptRow = New SqlClient.SqlParameter("@HideRptRow", SqlDbType.Bit)
            prmHideRptRowDesc = New SqlClient.SqlParameter("@HideRptRowDesc", SqlDbType.Bit)
            prmLoginID = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            prmFin_NTFS_Tranx_Main_CodeReturn = New SqlClient.SqlParameter("@Fin_NTFS_Tranx_Main_CodeReturn", SqlDbType.Int)
            cmdText = "Finproc_M_Notes_MainTranxInsert"
            prmFin_NTFS_Tranx_Main_CodeReturn.Direction = ParameterDirection.Output
            prmFin_NTFS_Tranx_Main_CodeReturn.Value = ""

            prmFin_Notes_MainTranx_Code.Value = 0

            With dtblNTFSTranxMain
                If .Rows.Count > 0 Then
                    For intRowNo = 0 To .Rows.Count - 1
                        prmGroupCode.Value = GroupId
                        prmCode.Value = clsExtended.IsDBStrNull(.Rows(intRowNo).Item("Code"))
                        prmDescription.Value = clsExtended.IsDBStrNull(.Rows(intRowNo).Item("Description"))
                        If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("IsAlternateText")) = "Yes" Then
                            prmIsAlternateText.Value = True
                        Else
                            prmIsAlternateText.Value = False
                        End If
                        ' When the sheet had no alternate text, this holds a copy of the
                        ' description and IsAlternateText is False, both as set in the clash pass.
                        prmAlternateText.Value = clsExtended.IsDBStrNull(.Rows(intRowNo).Item("AlternateText"))
                        ' This is '' only if the section save could not supply a key for this
                        ' row's SectionCode.
                        prmFin_Notes_Section_Code.Value = clsExtended.IsDBStrNull(.Rows(intRowNo).Item("Fin_Notes_Section_Code"))
                        If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("HideRptRow")) = "Yes" Then
                            prmHideRptRow.Value = True
                        Else
                            prmHideRptRow.Value = False
                        End If
                        If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("HideRptRowDesc")) = "Yes" Then
                            prmHideRptRowDesc.Value = True
                        Else
                            prmHideRptRowDesc.Value = False
                        End If
                        prmLoginID.Value = LoginId

                        ' The audit records the label M_NTFS_Tranx_Main and the code. A False
                        ' result stops the loop before this row is inserted.
                        If Not clsExtended.gf_AuditTrialInsert("M_NTFS_Tranx_Main", _
                                                         "", _
                                                         "", _
                                                         "", _
                                                         prmCode.Value, _
                                                         "", _
                                                         "", _
                                                         "", _
                                                         "", _
                                                         "", _
                                                         "", _
                                                         "", _
                                                         "", _
                                                         "", _
                                                         "Insert", _
                                                         True, _
                                                         "") Then
                            gf_SaveNTFSTranxMain = False
                            Exit Function
                        End If

                        ' A result of 0 from gf_ExecuteStoredProcedure counts as a failed insert,
                        ' as in the section save.
                        If clsConnection.gf_ExecuteStoredProcedure(True, _
                                                                   CommandType.StoredProcedure, _
                                                                   cmdText, _
                                                                   prmFin_Notes_MainTranx_Code, _
                                                                   prmGroupCode, _
                                                                   prmCode, _
                                                                   prmDescription, _
                                                                   prmIsAlternateText, _
                                                                   prmAlternateText, _
                                                                   prmFin_Notes_Section_Code, _
                                                                   prmHideRptRow, _
                                                                   prmHideRptRowDesc, _
                                                                   prmLoginID, _
                                                                   prmFin_NTFS_Tranx_Main_CodeReturn) = 0 Then
                            gf_SaveNTFSTranxMain = False
                            Exit Function
                        End If

                        If clsExtended.IsDBStrNull(prmFin_NTFS_Tranx_Main_CodeReturn.Value) <> "" Then
                            ' Matching on the code alone finds only rows that belong to this main
                            ' item. A second new main item with the same code but another
                            ' description was rejected in the clash pass, and an exact repeat was
                            ' added only once.
                            strMainCodeReplace = CType(prmCode.Value, String)
                            strMainCodeReplace = strMainCodeReplace.Replace("'", "''")

                            '---------- Update Existing Sub Tranx With New Main Tranx Code ----------
                            If Not dtblNTFSTranxSub Is Nothing Then
                                If dtblNTFSTranxSub.Rows.Count > 0 Then
                                    ' This is the same hand-off one level down. Sub rows that
                                    ' point to a main item inserted in this import carry '' and
                                    ' are matched on MainTranxCode, then filled with the key
                                    ' returned by Finproc_M_Notes_MainTranxInsert.
                                    drNTFSTranxSub = dtblNTFSTranxSub.Select("Fin_Notes_MainTranx_Code = '' AND MainTranxCode = '" & strMainCodeReplace & "'")
                                    ' For example, inserting main item M01 and getting key 88 back
                                    ' sets the key to 88 on every sub row with MainTranxCode M01
                                    ' and an empty key. Sub rows under a stored main item already
                                    ' carry a key and are not changed.
                                    If drNTFSTranxSub.Length > 0 Then
                                        For intPassRowSub = 0 To drNTFSTranxSub.Length - 1
                                            drNTFSTranxSub(intPassRowSub).Item("Fin_Notes_MainTranx_Code") = prmFin_NTFS_Tranx_Main_CodeReturn.Value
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
            gf_SaveNTFSTranxMain = False
        End Try
    End Function

    ''' <summary>
    ''' Sub items are saved last, because nothing depends on their keys.
    ''' </summary>
    Private Function gf_SaveNTFSTranxSub(ByRef dtblNTFSTranxSub As DataTable) As Boolean
        Dim prmFin_Notes_SubTranx_Code As SqlClient.SqlParameter
        Dim prmGroupCode As SqlClient.SqlParameter
        Dim prmCode As SqlClient.SqlParameter
        Dim prmDescription As SqlClient.SqlParameter
        Dim prmAlternateText As SqlClient.SqlParameter
        Dim prmFin_Notes_MainTranx_Code As SqlClient.SqlParameter
        Dim prmHideRptRow As SqlClient.SqlParameter
        Dim prmHideRptRowDesc As SqlClient.SqlParameter
        Dim prmIsAlternateText As SqlClient.SqlParameter
        Dim prmLoginID As SqlClient.SqlParameter
        Dim prmFin_NTFS_Tranx_Sub_CodeReturn As SqlClient.SqlParameter
        Dim cmdText As String
        Dim intRowNo As Integer

        Try
            gf_SaveNTFSTranxSub = True
            prmFin_Notes_SubTranx_Code = New SqlClient.SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)
            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmCode = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            prmDescription = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 200)
            prmIsAlternateText = New SqlClient.SqlParameter("@IsAlternateText", SqlDbType.Bit)
            prmAlternateText = New SqlClient.SqlParameter("@AlternateText", SqlDbType.NVarChar, 200)
            prmFin_Notes_MainTranx_Code = New SqlClient.SqlParameter("@Fin_Notes_MainTranx_Code", SqlDbType.Int)
            prmHideRptRow = New SqlClient.SqlParameter("@HideRptRow", SqlDbType.Bit)
            prmHideRptRowDesc = New SqlClient.SqlParameter("@HideRptRowDesc", SqlDbType.Bit)
            prmLoginID = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            prmFin_NTFS_Tranx_Sub_CodeReturn = New SqlClient.SqlParameter("@Fin_Notes_Tranx_Sub_CodeReturn", SqlDbType.Int)
            cmdText = "Finproc_M_Notes_SubTranxInsert"
            prmFin_NTFS_Tranx_Sub_CodeReturn.Direction = ParameterDirection.Output
            prmFin_NTFS_Tranx_Sub_CodeReturn.Value = ""

            ' The key input is 0 for every insert, as in the other two saves.
            prmFin_Notes_SubTranx_Code.Value = 0

            With dtblNTFSTranxSub
                If .Rows.Count > 0 Then
                    For intRowNo = 0 To .Rows.Count - 1
                        prmGroupCode.Value = GroupId
                        prmCode.Value = clsExtended.IsDBStrNull(.Rows(intRowNo).Item("Code"))
                        prmDescription.Value = clsExtended.IsDBStrNull(.Rows(intRowNo).Item("Description"))
                        If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("IsAlternateText")) = "Yes" Then
                            prmIsAlternateText.Value = True
                        Else
                            prmIsAlternateText.Value = False
                        End If
                        prmAlternateText.Value = clsExtended.IsDBStrNull(.Rows(intRowNo).Item("AlternateText"))
                        ' This holds either the key found during validation or the key written
                        ' back by gf_SaveNTFSTranxMain.
                        prmFin_Notes_MainTranx_Code.Value = clsExtended.IsDBStrNull(.Rows(intRowNo).Item("Fin_Notes_MainTranx_Code"))
                        If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("HideRptRow")) = "Yes" Then
                            prmHideRptRow.Value = True
                        Else
                            prmHideRptRow.Value = False
                        End If
                        If clsExtended.IsDBStrNull(.Rows(intRowNo).Item("HideRptRowDesc")) = "Yes" Then
                            prmHideRptRowDesc.Value = True
                        Else
                            prmHideRptRowDesc.Value = False
                        End If
                        prmLoginID.Value = LoginId

                        ' Audit and insert alternate row by row, so a failure part-way leaves
                        ' earlier inserts in the open transaction for the caller to roll back.
                        If Not clsExtended.gf_AuditTrialInsert("M_NTFS_Tranx_Sub", _
                                                         "", _
                                                         "", _
                                                         "", _
                                                         prmCode.Value, _
                                                         "", _
                                                         "", _
                                                         "", _
                                                         "", _
                                                         "", _
                                                         "", _
                                                         "", _
                                                         "", _
                                                         "", _
                                                         "Insert", _
                                                         True, _
                                                         "") Then
                            gf_SaveNTFSTranxSub = False
                            Exit Function
                        End If

                        ' A result of 0 fails the save, and through the caller that rolls back
                        ' every section, main item and sub item inserted so far in this import.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                                                   cmdText, _
                                                                   prmFin_Notes_SubTranx_Code, _
                                                                   prmGroupCode, _
                                                                   prmCode, _
                                                                   prmDescription, _
                                                                   prmIsAlternateText, _
                                                                   prmAlternateText, _
                                                                   prmFin_Notes_MainTranx_Code, _
                                                                   prmHideRptRow, _
                                                                   prmHideRptRowDesc, _
                                                                   prmLoginID, _
                                                                   prmFin_NTFS_Tranx_Sub_CodeReturn) = 0 Then
                            gf_SaveNTFSTranxSub = False
                            Exit Function
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_SaveNTFSTranxSub = False
        End Try
    End Function
#End Region

#Region "Excel Export Template"
    ''' <summary>
    ''' Builds the output file name, asks before overwriting an existing file, fills dtExportMain
    ''' from stored data, has gf_ExecuteExcel write the workbook, renames its sheet and then audits
    ''' the export. It returns False when the user declines to overwrite, when the query, writer or
    ''' rename fails, or when the audit fails.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                      ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                      ByRef chkDefaultName As CheckBox, _
                                      ByRef sFormName As String) As Boolean
        Dim result As DialogResult
        Dim rptViewer As Microsoft.Reporting.WinForms.ReportViewer
        Dim reportName As String
        Dim dataProgramProviderName As String
        Dim dataSourceName As String
        Dim outputReportName As String
        Dim exportPath As String
        Dim strYear As String

        Try
            gf_ExportTemplate = True
            ' The folder comes from the text box as typed, after trimming. The file name is
            ' appended below with a fixed .xls extension.
            exportPath = txtDefaultLoc.Text.Trim

            ' The default name is used when the box is ticked or the name is blank. The period is
            ' padded to two digits, so "3" becomes "03".
            If chkDefaultName.Checked = True Or txtFileName.Text.Trim = "" Then
                ' CurrentPeriod, GroupName and CurrentYear are read from clsData to build the
                ' default name.
                strYear = clsData.CurrentPeriod
                If strYear.Length = 1 Then
                    strYear = "0" & strYear
                End If
                outputReportName = "NTFS_Tranx_AutomationTemplate_" & clsData.GroupName & "_" & clsData.CurrentYear & "_" & strYear
            Else
                outputReportName = txtFileName.Text.Trim
            End If

            ' Characters not allowed in a file name are replaced before the existence check, so
            ' the check and the written file use the same name.
            FMergeBusiness.clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(outputReportName)
            ' The path tested here is folder, "\", name and ".xls". gf_ChangeWorksheetName opens
            ' the same path later, so the overwrite prompt refers to the file that will actually
            ' be rewritten.
            If System.IO.File.Exists(exportPath & "\" & outputReportName & ".xls") = True Then
                ' Any answer other than Yes cancels the export with an information message and a
                ' False result. Nothing has been queried or written at this point.
                result = gclsError.gf_DialogResult("OverWriteExcel")
                If result <> Windows.Forms.DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If

            ' dtExportMain is a class field that is reused between exports, so its rows and
            ' columns are rebuilt each time. The column names match the names the import gives to
            ' columns A to L.
            gf_ClearDatatable()

            ' A failed query has already shown its error inside gf_InitializeExportDataTable, so
            ' only the result is set here. An empty result set is not a failure and still produces
            ' a template.
            If gf_InitializeExportDataTable() = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

            Dim strUnderlineItemProcess As String = ""

            ' A new ReportViewer is created for each export and passed to gf_ExecuteExcel together
            ' with lDSExport, whose dtExportMain has just been filled.
            rptViewer = New Microsoft.Reporting.WinForms.ReportViewer

            ' gf_ChangeWorksheetName looks for a sheet named NTFSTransactionAutomation, which is
            ' this report file name without its .rdlc extension.
            reportName = "NTFSTransactionAutomation.rdlc"
            dataProgramProviderName = "DS_Temp_Rpt_QuanliyingSummary"
            dataSourceName = "NTFSAutomation"

            Dim strTableix As String = "ABC"

            Call pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, rptViewer, lDSExport, dataSourceName, dataProgramProviderName, reportName, outputReportName, strTableix, strUnderlineItemProcess, exportPath, "")

            ' The sheet is renamed to Add_NTFSTranx so the exported template passes the sheet-name
            ' check when it is imported back.
            Call gf_ChangeWorksheetName(exportPath, outputReportName)

            ' The export is audited only after the file has been written and renamed, so a failed
            ' audit returns False but leaves the file in place. The output name is recorded here
            ' as well as the path.
            If Not clsExtended.gf_AuditTrialInsert(sFormName, _
                                                    exportPath, _
                                                    outputReportName, _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "Export", _
                                                    False, _
                                                    "") Then
                gf_ExportTemplate = False
                Exit Function
            End If
        Catch ex As Exception
            ' Errors from the report writer and the exceptions rethrown by gf_ChangeWorksheetName
            ' both end up here.
            Dim strMsg As String = ex.Message
            ' A file-in-use error is shown as a short message saying the Excel file is already
            ' open. All other errors are shown unchanged.
            If strMsg.Contains("The process cannot access the file") And strMsg.Contains("because it is being used by another process") Then
                strMsg = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportTemplate = False
        End Try
    End Function

    ''' <summary>
    ''' Clears the rows first and then the columns, and re-adds the twelve columns in the order of
    ''' sheet columns A to L.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()
            With dtExportMain
                .Columns.Add("SubTranxCode", Type.GetType("System.String"))
                .Columns.Add("SubTranx", Type.GetType("System.String"))
                .Columns.Add("SubAlternateText", Type.GetType("System.String"))
                .Columns.Add("SubHideRptRow", Type.GetType("System.String"))
                .Columns.Add("SubHideRptRowDesc", Type.GetType("System.String"))
                .Columns.Add("MainTranxCode", Type.GetType("System.String"))
                .Columns.Add("MainTranx", Type.GetType("System.String"))
                .Columns.Add("MainAlternateText", Type.GetType("System.String"))
                .Columns.Add("MainHideRptRow", Type.GetType("System.String"))
                .Columns.Add("MainHideRptRowDesc", Type.GetType("System.String"))
                .Columns.Add("SectionCode", Type.GetType("System.String"))
                .Columns.Add("Section", Type.GetType("System.String"))
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads every stored sub item of the current group together with its main item and section,
    ''' and copies each result row into dtExportMain. It returns True whenever the query runs, even
    ''' with no rows, and False after showing the error when the query fails.
    ''' </summary>
    Private Function gf_InitializeExportDataTable() As Boolean
        Dim intRowNo As Integer
        Dim dsNTFSTranx As DataSet
        Dim strSQL As String
        Dim drNTFSTranxMain As DataRow

        Try
            gf_InitializeExportDataTable = True

            strSQL = ""
            dsNTFSTranx = New DataSet

            ' Inner joins mean only sub items with a stored main item and section are exported.
            ' The flags come out as 'Y' or '', which is the same format the import accepts.
            strSQL = "SELECT A.Code AS SubTranxCode, A.Description AS SubTranx, " & _
                       "       CASE WHEN A.IsAlternateText = 1 THEN A.AlternateText ELSE '' END AS SubAlternateText, " & _
                       "       CASE WHEN A.HideRptRow = 1 THEN 'Y' ELSE '' END AS SubHideRptRow, " & _
                       "       CASE WHEN A.HideRptRowDesc = 1 THEN 'Y' ELSE '' END AS SubHideRptRowDesc, " & _
                       "       B.Code AS MainTranxCode, B.Description AS MainTranx, " & _
                       "       CASE WHEN B.IsAlternateText = 1 THEN B.AlternateText ELSE '' END AS MainAlternateText, " & _
                       "       CASE WHEN B.HideRptRow = 1 THEN 'Y' ELSE '' END AS MainHideRptRow, " & _
                       "       CASE WHEN B.HideRptRowDesc = 1 THEN 'Y' ELSE '' END AS MainHideRptRowDesc, " & _
                                "C.Code AS SectionCode, C.Description AS Section " & _
                                    "FROM M_Notes_SubTranx A WITH (NOLOCK) INNER JOIN M_Notes_MainTranx B WITH (NOLOCK) ON " & _
                                    "     A.Fin_Notes_MainTranx_Code = B.Fin_Notes_MainTranx_Code " & _
                                    "     INNER JOIN M_Notes_Section C WITH (NOLOCK) ON B.Fin_Notes_Section_Code = C.Fin_Notes_Section_Code " & _
                                "WHERE A.GroupCode = '" & clsData.GroupId & "' " & _
                                "ORDER BY A.Code, B.Code, C.Code "

            ' Rows come back sorted by sub code first, then main code, then section code, and are
            ' copied in that order.
            dsNTFSTranx = clsConnection.gf_ExecuteDataset(strSQL)
            With dsNTFSTranx
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For intRowNo = 0 To .Rows.Count - 1
                                ' Each value is copied under the name it has in the query, and
                                ' those names are also the ones the import gives to the sheet
                                ' columns.
                                drNTFSTranxMain = dtExportMain.NewRow
                                drNTFSTranxMain.Item("SubTranxCode") = .Rows(intRowNo).Item("SubTranxCode")
                                drNTFSTranxMain.Item("SubTranx") = .Rows(intRowNo).Item("SubTranx")
                                drNTFSTranxMain.Item("SubAlternateText") = .Rows(intRowNo).Item("SubAlternateText")
                                drNTFSTranxMain.Item("SubHideRptRow") = .Rows(intRowNo).Item("SubHideRptRow")
                                drNTFSTranxMain.Item("SubHideRptRowDesc") = .Rows(intRowNo).Item("SubHideRptRowDesc")
                                drNTFSTranxMain.Item("MainTranxCode") = .Rows(intRowNo).Item("MainTranxCode")
                                drNTFSTranxMain.Item("MainTranx") = .Rows(intRowNo).Item("MainTranx")
                                drNTFSTranxMain.Item("MainAlternateText") = .Rows(intRowNo).Item("MainAlternateText")
                                drNTFSTranxMain.Item("MainHideRptRow") = .Rows(intRowNo).Item("MainHideRptRow")
                                drNTFSTranxMain.Item("MainHideRptRowDesc") = .Rows(intRowNo).Item("MainHideRptRowDesc")
                                drNTFSTranxMain.Item("SectionCode") = .Rows(intRowNo).Item("SectionCode")
                                drNTFSTranxMain.Item("Section") = .Rows(intRowNo).Item("Section")
                                dtExportMain.Rows.Add(drNTFSTranxMain)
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
    ''' Opens the workbook just written, renames the report's sheet to the import's sheet name,
    ''' shows gridlines on every sheet, freezes the panes and saves the file. gf_ExportTemplate
    ''' calls it with Call and ignores the result, so failures reach the caller only as rethrown
    ''' exceptions.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        Dim objExcel As New Excel.Application
        Dim objWB As Excel.Workbook
        Dim objWS As Excel.Worksheet
        Dim objChangeWS As Excel.Worksheet

        Try
            ' Opens the workbook at the same folder, name and .xls path that gf_ExportTemplate
            ' checked before overwriting.
            objWB = objExcel.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")
            '---------- Rename Worksheet Tab ----------
            objChangeWS = objWB.Sheets("NTFSTransactionAutomation")
            ' The report writes its sheet under the report name, so the sheet is looked up by that
            ' name and renamed.
            objChangeWS.Name = strAddNTFSTranxName
            objChangeWS.Tab.ColorIndex = CType(6, Excel.XlColorIndex)

            '---------- Display Gridlines ----------
            For Each objWS In objWB.Worksheets
                ' DisplayGridlines is a window setting that applies to the active sheet, so each
                ' sheet is activated in turn before the setting is applied.
                objWS.Activate()
                objExcel.ActiveWindow.DisplayGridlines = True
            Next

            '---------- Freeze The Panes ----------
            objChangeWS.Select()
            objChangeWS.Cells(1, 1).Select()
            ' The panes are frozen at C2, which keeps the header row and columns A and B in view.
            clsExtended.gf_FreezePanel("C2", objChangeWS, objExcel, objWB)
            objChangeWS.Select()

            ' DisplayAlerts is set to False so Save does not stop on an Excel prompt.
            CType(objExcel, Excel._Application).DisplayAlerts = False
            objWB.Save()
            ' Excel is released after the save, so the file is not held open once the export
            ' finishes.
            clsExtended.gf_KillExcelProcess(objExcel, objWB)
        Catch ex As Exception
            ' The error path turns alerts off before releasing Excel, then rethrows so
            ' gf_ExportTemplate can show the message and return False.
            CType(objExcel, Excel._Application).DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(objExcel, objWB)
            Throw
        End Try
    End Function
#End Region
End Class
