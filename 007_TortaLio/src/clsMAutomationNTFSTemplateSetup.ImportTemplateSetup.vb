' Imports an NTFS template workbook in stages and saves it as one record only when every stage
' passes. A separate Excel instance first confirms that the ten required worksheets exist,
' measures their last rows and removes an old error sheet. That instance is then released before
' the sheets are read by path into DataSets. Checks run in a fixed order: the one-row template
' sheet, the design sheet's layout, each detail sheet's columns and fields, three design stages,
' the detail sheets, then the row and column totals. Problem rows collect in one shared error
' table, which is written back into the workbook as an error sheet whenever a stage ends with rows
' in it. On success an audit entry is inserted and gf_SaveRecord receives the tables that the
' initializers created and the validators filled.
Imports Microsoft.Office.Interop
Imports DrateTix
Imports FMergeBusiness
Imports System.Windows.Forms


Partial Public Class clsMAutomationNTFSTemplateSetup
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' This imports the template workbook named in txtDefaultLoc and returns True only when every
    ''' check passes and the record is saved. Each failure shows its own message, or leaves an error
    ''' worksheet in the file, and returns False.
    ''' </summary>
    Public Function gf_ImportNTFSTemplateSetup(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                           ByRef chkAllowReimport As CheckBox, _
                                           ByRef ErrorProvider As ErrorProvider, _
                                           ByRef ProgressBar As ProgressBar, ByRef sFormName As String) As Boolean
        'Import Excel file
        Dim blnRet As Boolean = True
        ' These ten flags record which required worksheets the sheet loop found. Each is tested on
        ' its own after the loop, and the first one still False ends the import.
        Dim blnTemplateExist As Boolean
        Dim blnDesignExist As Boolean
        Dim blnUserInputExist As Boolean
        Dim blnAccountExist As Boolean
        Dim blnDynForexExist As Boolean
        Dim blnColForexExist As Boolean
        Dim blnUIMinMaxExist As Boolean
        Dim blnDynFormula As Boolean
        Dim blnRowFormula As Boolean
        Dim blnColFormula As Boolean
        Dim dtGrid As DataTable
        Dim dtTemplate As DataTable
        Dim dtDesign As DataTable
        Dim dtDesignCellType As DataTable
        Dim dtDesignExtended As DataTable
        Dim dtAccount As DataTable
        Dim dtDynForex As DataTable
        ' These hold the last used row of each sheet, measured while the first Excel instance is
        ' open. They are then passed to gf_ExcelConnection together with each sheet's name.
        ' intLastRowDesignData is the exception: it is filled later from gf_ImportIndex.
        Dim intLastRowTemplateData As Integer
        Dim intLastRowDesignData As Integer
        Dim intLastRowAccountData As Integer
        Dim intLastRowDynForexData As Integer
        Dim intLastRowColForexData As Integer
        Dim intLastRowUIData As Integer
        Dim intLastRowUIMinMaxData As Integer
        Dim intLastRowDynFormulaData As Integer
        Dim intLastRowRowFormulaData As Integer
        Dim intLastRowColFormulaData As Integer
        Dim DSTemplate As New DataSet
        Dim DSDesign As New DataSet
        Dim DSAccount As New DataSet
        Dim DSDynForex As New DataSet
        Dim DSColForex As New DataSet
        Dim DSDynFormula As New DataSet
        Dim DSRowFormula As New DataSet
        Dim DSColFormula As New DataSet
        Dim DSUI As New DataSet
        Dim DSUIMinMax As New DataSet
        Dim intDesignIndex As Integer
        ' intCommentTwoIndex first holds the row of the "Comment II" label in the design sheet.
        ' After the comment rows are removed it is reassigned from gf_ImportIndex, and that value
        ' is what the design validators receive.
        Dim intCommentTwoIndex As Integer
        Dim intCheckIndex As Integer
        Dim dtImportData As DataTable
        Dim strHeaderDesign As String
        Dim strTemplateName As String
        Dim strTemplateCode As String
        Dim strCommentTwo As String
        Dim strCommentOne As String
        Dim intIndex As Integer
        Dim strErr As String
        Dim strHeaderSetupCode As String
        ' It is declared As Object and converted with CStr where a String is required, as in the
        ' extension check below.
        Dim strExcelPath As Object
        Dim strFileName As String
        ' Both start as Nothing so the Catch block can tell whether an Excel instance still has to
        ' be killed.
        Dim APPExcel As Excel.Application = Nothing
        Dim WkBook As Excel.Workbook = Nothing

        ' Every early exit uses Exit Try or GoTo Reject, and both lead to the single Return at the
        ' end with blnRet already set to False.
        Try
            '****************************** Begin of Preparation ******************************
            ProgressBar.Maximum = 100
            ' On a fully successful run the increments add up to exactly 100. For example, 3 come
            ' after the sheet checks, 16 from the eight field checks, 32 from the eight detail
            ' checks and 8 after the save. The Catch block does not reset the bar.
            ProgressBar.Value = 0

            ' Spaces around the typed path are trimmed. An empty box gives an empty path, which
            ' the extension check below turns into ".xls".
            strExcelPath = txtDefaultLoc.Text.Trim

            '----------------------------------------------------------------------------------------
            dtGrid = New DataTable
            dtTemplate = New DataTable
            dtDesign = New DataTable
            dtDesignExtended = New DataTable
            dtDesignCellType = New DataTable
            dtAccount = New DataTable
            dtDynForex = New DataTable
            dtImportData = New DataTable

            ' Every validator appends problem rows to dtGrid. gf_ExportErrorWorkSheet writes them
            ' into the error worksheet of the file.
            With dtGrid
                ' These names must match the ones ps_ImportNTFSExcelValidation writes. Their order
                ' matters because gf_ExportErrorWorkSheet reads the columns by position.
                .Columns.Add("ColumnIndex", System.Type.GetType("System.String"))
                .Columns.Add("RowCode", System.Type.GetType("System.String"))
                .Columns.Add("OriWorksheet", System.Type.GetType("System.String"))
                .Columns.Add("ErrorMsg", System.Type.GetType("System.String"))
            End With

            ' The same table instances that get initialized here are later passed to the
            ' validators and to gf_SaveRecord.
            With pclsWNTFSTemplateSetup
                ' The tables created empty above are handed to these initializers. gf_SaveRecord
                ' later receives the same instances.
                .gf_IntializeNTFSDataTable(dtTemplate, dtDesign, dtDesignExtended, dtDesignCellType)
                .gf_IntializeNTFSDetailForm(dtAccount, dtDynForex)
            End With
            ' The same dtImportData instance is passed to all eight detail validators later on.
            gf_BuildImportDataTable(dtImportData)

            blnTemplateExist = False
            blnDesignExist = False
            blnAccountExist = False
            blnDynForexExist = False
            blnColForexExist = False
            blnUserInputExist = False
            blnUIMinMaxExist = False
            blnDynFormula = False
            blnRowFormula = False
            blnColFormula = False
            '****************************** End of Preparation ******************************
            strTemplateCode = ""
            strTemplateName = ""
            strHeaderSetupCode = ""
            strHeaderDesign = ""
            strCommentOne = ""
            strCommentTwo = ""
            strFileName = ""
            intIndex = 0

            ' This is a case-insensitive search for ".xls" in the file extension. "Notes.xlsx" is
            ' left as it is, while "Notes" becomes "Notes.xls".
            intIndex = System.IO.Path.GetExtension(CStr(strExcelPath)).IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            ' IndexOf returns -1 only when ".xls" does not appear in the extension. An extension
            ' such as ".csv" also fails the test, so "Book.csv" becomes "Book.csv.xls". ".xlsm"
            ' and ".XLSX" both contain it and are kept.
            If intIndex = -1 Then
                strExcelPath = strExcelPath & ".xls"
            End If
            'Validate Excel file is opened
            If FMergeBusiness.clsExtended.gf_ValidateExcelFileIsOpen(strExcelPath, strFileName) = False Then
                ' The text shown is whatever strFileName holds after the open-file check. The
                ' final True matches the other calls here that pass ready text rather than a
                ' resource key.
                gclsError.gf_ErrorHandler(strFileName, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                blnRet = False
                ' Excel has not been started yet, so leaving here needs no process cleanup.
                Exit Try
            End If

            ' From this point until the kill at the end of the sheet reading, every exit path
            ' calls gf_KillExcelProcess on this instance and workbook.
            APPExcel = New Excel.ApplicationClass
            ' This makes the instance ignore DDE requests, so a workbook the user opens from
            ' Explorer during the import is not opened in this hidden instance.
            APPExcel.IgnoreRemoteRequests = True
            ' The loop variable is declared outside the loop so that the same variable can
            ' afterwards be handed to gf_FindLastRow and gf_DeleteErrorWs.
            Dim WkSheetle As Excel.Worksheet

            ' This workbook is used only for sheet names, last rows and removing the old error
            ' sheet. It is released by gf_KillExcelProcess before any data is loaded.
            WkBook = APPExcel.Workbooks.Open(strExcelPath)

            ' Sheet names are compared without regard to case. A missing name only takes effect in
            ' the checks after the loop.
            For Each WkSheetle In WkBook.Worksheets
                ' Each worksheet is compared with all ten configured names. Sheets that match none
                ' of them are ignored, so extra sheets in the workbook are allowed.
                If WkSheetle.Name.ToLower = strTemplateWsName.ToLower Then
                    blnTemplateExist = True
                End If

                If WkSheetle.Name.ToLower = strDesignWsName.ToLower Then
                    blnDesignExist = True
                End If

                If WkSheetle.Name.ToLower = strAccountWsName.ToLower Then
                    blnAccountExist = True
                End If

                If WkSheetle.Name.ToLower = strDynForexWsName.ToLower Then
                    blnDynForexExist = True
                End If

                If WkSheetle.Name.ToLower = strColForexWsName.ToLower Then
                    blnColForexExist = True
                End If

                If WkSheetle.Name.ToLower = strDynFormulaName.ToLower Then
                    blnDynFormula = True
                End If

                If WkSheetle.Name.ToLower = strRowFormulaName.ToLower Then
                    blnRowFormula = True
                End If

                If WkSheetle.Name.ToLower = strColFormulaName.ToLower Then
                    blnColFormula = True
                End If

                If WkSheetle.Name.ToLower = strUserInputWsName.ToLower Then
                    blnUserInputExist = True
                End If

                If WkSheetle.Name.ToLower = strUserInput_Min_MaxWsName.ToLower Then
                    blnUIMinMaxExist = True
                End If

            Next

            ' All ten sheets are required. Each one that is missing shows the same generic
            ' message, so the user is not told which sheet is absent.
            If blnTemplateExist = False Then
                ' Throughout this method, calls that pass a resource key such as
                ' "InvalidIncorrectFile" end with False, while calls that pass ready text end with
                ' True.
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                ' Excel is still running here, so each of these exits kills the instance and
                ' workbook itself before leaving through Exit Try.
                clsExtended.gf_KillExcelProcess(APPExcel, WkBook)
                blnRet = False
                Exit Try
            End If

            If blnDesignExist = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(APPExcel, WkBook)
                blnRet = False
                Exit Try
            End If

            If blnAccountExist = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(APPExcel, WkBook)
                blnRet = False
                Exit Try
            End If

            If blnDynForexExist = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(APPExcel, WkBook)
                blnRet = False
                Exit Try
            End If

            If blnColForexExist = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(APPExcel, WkBook)
                blnRet = False
                Exit Try
            End If

            If blnDynFormula = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(APPExcel, WkBook)
                blnRet = False
                Exit Try
            End If

            If blnRowFormula = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(APPExcel, WkBook)
                blnRet = False
                Exit Try
            End If

            If blnColFormula = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(APPExcel, WkBook)
                blnRet = False
                Exit Try
            End If

            If blnUserInputExist = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(APPExcel, WkBook)
                blnRet = False
                Exit Try
            End If

            If blnUIMinMaxExist = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(APPExcel, WkBook)
                blnRet = False
                Exit Try
            End If


            ProgressBar.Increment(3)
            ' DoEvents repaints the progress bar, but it also processes user input while the
            ' import is running.
            Application.DoEvents()

            '*****************************************************************************************
            intLastRowTemplateData = pclsAutomationCOA.gf_FindLastRow(APPExcel, WkBook, WkSheetle, _
                                                               strTemplateWsName)

            ' Nine sheets are measured here. The design sheet is not, because it is loaded later
            ' by ExcelConnectionMP, which takes no row count.
            intLastRowAccountData = pclsAutomationCOA.gf_FindLastRow(APPExcel, WkBook, WkSheetle, _
                                                               strAccountWsName)

            intLastRowDynForexData = pclsAutomationCOA.gf_FindLastRow(APPExcel, WkBook, WkSheetle, _
                                                                   strDynForexWsName)

            intLastRowColForexData = pclsAutomationCOA.gf_FindLastRow(APPExcel, WkBook, WkSheetle, _
                                                                   strColForexWsName)

            intLastRowDynFormulaData = pclsAutomationCOA.gf_FindLastRow(APPExcel, WkBook, WkSheetle, _
                                                      strDynFormulaName)

            intLastRowRowFormulaData = pclsAutomationCOA.gf_FindLastRow(APPExcel, WkBook, WkSheetle, _
                                                        strRowFormulaName)

            intLastRowColFormulaData = pclsAutomationCOA.gf_FindLastRow(APPExcel, WkBook, WkSheetle, _
                                                        strColFormulaName)

            intLastRowUIData = pclsAutomationCOA.gf_FindLastRow(APPExcel, WkBook, WkSheetle, _
                                                                strUserInputWsName)

            intLastRowUIMinMaxData = pclsAutomationCOA.gf_FindLastRow(APPExcel, WkBook, WkSheetle, _
                                                                   strUserInput_Min_MaxWsName)

            'Delete worksheet
            pclsAutomationCOA.gf_DeleteErrorWs(APPExcel, WkBook, WkSheetle, strExcelPath, strErrorWsNme)
            ' From here on the workbook is reached only through its path, by the sheet readers and
            ' by gf_ExportErrorWorkSheet, which starts its own Excel instance.
            clsExtended.gf_KillExcelProcess(APPExcel, WkBook)
            ' Setting APPExcel to Nothing keeps the Catch block from killing an instance that is
            ' already gone. WkBook still refers to the old workbook, but the Catch block only uses
            ' it together with APPExcel.
            APPExcel = Nothing

            '*****************************************************************************************
            '*****************************************************************************************
            If pclsAutomationCOA.gf_ExcelConnection(strExcelPath, strTemplateWsName & "$", DSTemplate, intLastRowTemplateData, "B") Then

                ' A False result here is reported only with the generic invalid-file message, and
                ' no error sheet is written.
                If gf_ValidatExcelTemplateColumnName(DSTemplate) = False Then

                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ' Excel was already released above, so exits from here on need no process
                    ' cleanup.
                    ProgressBar.Value = 0

                    blnRet = False
                    Exit Try
                End If
            End If
            ProgressBar.Increment(2)
            Application.DoEvents()

            '*****************************************************************************************
            Dim intCount As Integer = 0
            With DSTemplate
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        ' intCount stays 0 when the DataSet has no table, so a failed read and an
                        ' empty sheet produce the same message.
                        intCount = .Rows.Count

                    End With
                End If
            End With

            ' The template sheet must hold exactly one data row. Zero rows and more than one row
            ' are both rejected with their own message.
            If intCount = 0 Then
                'Give error message is empty
                strErr = clsError.resourcesError.GetString("NoData") & " on " & _
                         strTemplateWsName & " worksheet."
                ' The "NoData" resource text is joined with the sheet name, so the message names
                ' the worksheet that came back empty.
                gclsError.gf_ErrorHandler(strErr, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                blnRet = False
                Exit Try
            End If

            ' Stopping at two or more rows means gf_ValidatedImportTemplateExcel later sees
            ' exactly one row, and its ByRef outputs describe that row alone.
            If intCount > 1 Then
                'Give error message is empty
                strErr = "You are just allowed to define one row of record on " & _
                         strTemplateWsName & " worksheet."

                gclsError.gf_ErrorHandler(strErr, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                blnRet = False
                Exit Try
            End If
            ProgressBar.Increment(1)
            Application.DoEvents()
            '*****************************************************************************************
            pf_ImportTemplateExcelValidation(DSTemplate, dtGrid, strTemplateWsName)
            ' dtGrid was created empty at the start, so any row in it here comes from the template
            ' sheet's field checks.
            If dtGrid.Rows.Count > 0 Then
                ' The error worksheet is written through the file path after the Excel instance
                ' used for reading has been released.
                gf_ExportErrorWorkSheet(strExcelPath, dtGrid, strErrorWsNme)
                ' The export's Boolean result is not used, so this message is shown whether or not
                ' the error sheet was written.
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & _
                                           strErrorWsNme & """ worksheet for more information", _
                                           MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                blnRet = False
                Exit Try
            End If
            ProgressBar.Increment(1)
            Application.DoEvents()

            '*****************************************************************************************
            dtGrid.Rows.Clear()

            'Template section
            If Not gf_ValidatedImportTemplateExcel(DSTemplate, strTemplateCode, strTemplateName, strHeaderSetupCode, _
                                          dtGrid, chkAllowReimport.Checked, strTemplateWsName) Then
                'Save error worksheet 
                gf_ExportErrorWorkSheet(strExcelPath, dtGrid, strErrorWsNme)
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & _
                                           strErrorWsNme & """ worksheet for more information", _
                                           MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                blnRet = False
                Exit Try
            End If
            ' The ByRef arguments now hold what the template check produced for the single row.
            ' strTemplateCode holds what gf_ValidatedTemplate left in it: empty when no existing
            ' template matched, and non-empty only when overwrite was ticked. strTemplateName
            ' holds the trimmed Code cell, and strHeaderSetupCode holds the trimmed Description
            ' cell.
            dtGrid.Rows.Clear()
            ProgressBar.Increment(1)
            Application.DoEvents()
            '***************************************************************************************** 
            'Design Section
            If Not pclsWNTATemplateSetup.ExcelConnectionMP(strExcelPath, DSDesign, strDesignWsName & "$", _
                                                           False) Then

                ' The GoTo Reject paths leave ProgressBar where it stands. Unlike the Exit Try
                ' paths, some of them show no message at all.
                blnRet = False
                GoTo Reject
            End If
            With DSDesign
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' An empty design sheet is rejected without any message.
                        If .Rows.Count = 0 Then
                            blnRet = False
                            GoTo Reject
                        End If
                        If .Columns.Count > 0 Then
                            ' The design sheet needs at least 7 columns and 11 rows. Below either
                            ' count, the import stops with a warning.
                            If .Columns.Count < 7 Then
                                Dim strText As String
                                strText = "You must at least add one new column to selected excel file" & Chr(13) & _
                                    Chr(10) & "before continue with this process"
                                ' Both size warnings use the Warning icon rather than Error. Like
                                ' every GoTo Reject path, they return False with the bar
                                ' unchanged.
                                gclsError.gf_ErrorHandler(strText, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
                                blnRet = False
                                GoTo Reject
                            End If
                            If .Rows.Count < 11 Then
                                Dim strText As String
                                strText = "You must at least add one new row to selected excel file" & Chr(13) & _
                                    Chr(10) & "before continue with this process"
                                gclsError.gf_ErrorHandler(strText, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
                                blnRet = False
                                GoTo Reject
                            End If

                            ' Column 0 is named "A". Each later name is derived from the caption
                            ' just assigned to the column before it, so this loop must run left to
                            ' right. The renamed columns are what the design validations refer to.
                            For intDesignIndex = 0 To .Columns.Count - 1
                                If intDesignIndex = 0 Then
                                    ' The first column is always named "A", whatever its header
                                    ' was, and its Caption seeds the name of the next column.
                                    .Columns(intDesignIndex).ColumnName = "A"
                                    .Columns(intDesignIndex).Caption = "A"
                                Else
                                    Dim strColCode As String = ""
                                    ' splitLastColumnNameString reads the previous column's
                                    ' Caption and returns the next name in strColCode. An empty
                                    ' result, or a name that a later column still holds, makes the
                                    ' ColumnName assignment throw, and the import ends in the
                                    ' Catch block.
                                    pclsWNTATemplateSetup.splitLastColumnNameString(.Columns(intDesignIndex - _
                                     1).Caption, strColCode)

                                    .Columns(intDesignIndex).ColumnName = strColCode
                                    .Columns(intDesignIndex).Caption = strColCode
                                End If
                            Next
                        Else
                            ' A design table with no columns is rejected silently.
                            blnRet = False
                            GoTo Reject
                        End If

                        ' The result is used as a column index into row 4, not as a row number.
                        ' The last five columns it ends on must carry the five labels checked
                        ' below. For example, a result of 10 means columns 6 to 10 are checked. A
                        ' result below 4 gives a negative index and ends in the Catch block.
                        intLastRowDesignData = pclsWNTATemplateSetup.gf_ImportIndex(DSDesign, True)
                        'Check lRatio, tType, forexEvalTerm, forexEval, forexexcload -4 
                        For intCheckIndex = intLastRowDesignData - 4 To intLastRowDesignData
                            ' Each pass of the five-step loop matches exactly one of these
                            ' offsets. The labels are therefore checked left to right, and the
                            ' first wrong one rejects the file.
                            If intCheckIndex = intLastRowDesignData - 4 Then
                                ' In VB, Not applies to the whole comparison, so any label other
                                ' than this exact, case-sensitive text rejects the file.
                                If Not clsExtended.IsDBStrNull(.Rows(4).Item(intCheckIndex)) = "Font Style" Then
                                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                    blnRet = False
                                    GoTo Reject
                                End If
                            End If
                            If intCheckIndex = intLastRowDesignData - 3 Then
                                If Not clsExtended.IsDBStrNull(.Rows(4).Item(intCheckIndex)) = "Border Style" Then
                                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                    blnRet = False
                                    GoTo Reject
                                End If
                            End If
                            If intCheckIndex = intLastRowDesignData - 2 Then
                                If Not clsExtended.IsDBStrNull(.Rows(4).Item(intCheckIndex)) = "Exchange Rate" Then
                                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                    blnRet = False
                                    GoTo Reject
                                End If
                            End If
                            If intCheckIndex = intLastRowDesignData - 1 Then
                                If Not clsExtended.IsDBStrNull(.Rows(4).Item(intCheckIndex)) = "Row Visible Option" Then
                                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                    blnRet = False
                                    GoTo Reject
                                End If
                            End If
                            ' The last checked column must hold this exact sentence, including its
                            ' punctuation and quotes.
                            If intCheckIndex = intLastRowDesignData Then
                                If Not clsExtended.IsDBStrNull(.Rows(4).Item(intCheckIndex)) = _
                                    "Applicable to Main Transaction (Y is 'Yes', blank is 'No')" Then
                                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                                    blnRet = False
                                    GoTo Reject
                                End If
                            End If
                        Next

                        'Header limit to 500 characters 
                        If clsExtended.IsDBStrNull(.Rows(0).Item(0)).Length > 500 Then
                            Dim strText As String
                            strText = "Invalid data for header " & Chr(13) & Chr(10) & _
                            "You are not allowed to define header with length more than 500 characters"
                            gclsError.gf_ErrorHandler(strText, MessageBoxButtons.OK, _
                                            MessageBoxIcon.Warning, True)
                            blnRet = False
                            GoTo Reject
                        End If
                        ' strHeaderDesign is passed unchanged to gf_SaveRecord.
                        strHeaderDesign = clsExtended.IsDBStrNull(.Rows(0).Item(0))

                        'Find Comment II index
                        intCommentTwoIndex = 0
                        ' The search runs from the bottom up, so the lowest "Comment II" label in
                        ' column A wins. A label found only in row 0 leaves the index at 0, which
                        ' is treated the same as not found.
                        For intDesignIndex = .Rows.Count - 1 To 0 Step -1
                            If clsExtended.IsDBStrNull(.Rows(intDesignIndex).Item(0)) = "Comment II" Then
                                intCommentTwoIndex = intDesignIndex
                                Exit For
                            End If
                        Next

                        If intCommentTwoIndex = 0 Then
                            gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            blnRet = False
                            GoTo Reject
                        End If

                        'Comment II limit to 1000 characters 
                        If clsExtended.IsDBStrNull(.Rows(intCommentTwoIndex + 1).Item(0)).Length > 1000 Then
                            Dim strText As String
                            strText = "Invalid data for comment II " & Chr(13) & Chr(10) & _
                            "You are not allowed to define comment two with length more than 1000 characters"
                            gclsError.gf_ErrorHandler(strText, MessageBoxButtons.OK, _
                                            MessageBoxIcon.Warning, True)
                            blnRet = False
                            GoTo Reject
                        End If
                        ' strCommentTwo and strCommentOne are read without trimming and passed to
                        ' gf_SaveRecord as they are.
                        strCommentTwo = clsExtended.IsDBStrNull(.Rows(intCommentTwoIndex + 1).Item(0))

                        'Comment I limit to 1000 characters
                        If clsExtended.IsDBStrNull(.Rows(intCommentTwoIndex - 3).Item(0)) <> "Comment I" Then
                            gclsError.gf_ErrorHandler("InvalidIncorrectFile", _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Error, False)
                            blnRet = False
                            GoTo Reject
                        End If

                        If clsExtended.IsDBStrNull(.Rows(intCommentTwoIndex - 2).Item(0)).Length > 1000 Then
                            Dim strText As String
                            strText = "Invalid data for comment I " & Chr(13) & Chr(10) & _
                            "You are not allowed to define comment one with length more than 1000 characters"
                            gclsError.gf_ErrorHandler(strText, _
                                                        MessageBoxButtons.OK, _
                                                        MessageBoxIcon.Warning, True)
                            blnRet = False
                            GoTo Reject
                        End If

                        strCommentOne = clsExtended.IsDBStrNull(.Rows(intCommentTwoIndex - 2).Item(0))

                        'Remove unncessary rows 
                        For intDesignIndex = intCommentTwoIndex + 1 To intCommentTwoIndex - 3 Step -1
                            .Rows.RemoveAt(intDesignIndex)
                        Next

                        'Find template index
                        intCommentTwoIndex = pclsWNTATemplateSetup.gf_ImportIndex(DSDesign, False)
                    End With
                Else
                    ' A design read that yields no table is rejected without a message.
                    blnRet = False
                    GoTo Reject
                End If
            End With
            ProgressBar.Increment(1)
            Application.DoEvents()


            '*****************************************************************************************
            If pclsAutomationCOA.gf_ExcelConnection(strExcelPath, strAccountWsName & "$", DSAccount, intLastRowAccountData, "K") Then

                ' As with the template sheet, a failed read skips this column check and leaves
                ' DSAccount empty. Unlike the template sheet, no row count follows, so the empty
                ' DataSet goes on to the field and detail checks.
                If gf_ValidateExcelAccountColumnName(DSAccount) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0

                    blnRet = False
                    Exit Try
                End If
            End If

            ProgressBar.Increment(1)
            Application.DoEvents()
            '*****************************************************************************************
            If pclsAutomationCOA.gf_ExcelConnection(strExcelPath, strDynForexWsName & "$", DSDynForex, intLastRowDynForexData, "J") Then

                ' The same read-then-check pattern repeats for the remaining sheets, each with its
                ' own column-name validator and letter argument. Any mismatch stops the import
                ' with the generic message.
                If gf_ValidateExcelDynForexColumnName(DSDynForex) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0

                    blnRet = False
                    Exit Try
                End If
            End If

            ProgressBar.Increment(1)
            Application.DoEvents()

            '*****************************************************************************************
            If pclsAutomationCOA.gf_ExcelConnection(strExcelPath, strColForexWsName & "$", DSColForex, intLastRowColForexData, "H") Then

                If gf_ValidateExcelColForexColumnName(DSColForex) = False Then

                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0

                    blnRet = False
                    Exit Try
                End If
            End If


            ProgressBar.Increment(1)
            Application.DoEvents()
            '*****************************************************************************************
            If pclsAutomationCOA.gf_ExcelConnection(strExcelPath, strDynFormulaName & "$", DSDynFormula, intLastRowDynFormulaData, "K") Then

                If gf_ValidateExcelDynTotalColumnName(DSDynFormula) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0

                    blnRet = False
                    Exit Try
                End If
            End If

            ProgressBar.Increment(1)
            Application.DoEvents()

            '*****************************************************************************************
            If pclsAutomationCOA.gf_ExcelConnection(strExcelPath, strRowFormulaName & "$", DSRowFormula, intLastRowRowFormulaData, "I") Then

                If gf_ValidateExcelRowTotalColumnName(DSRowFormula) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0

                    blnRet = False
                    Exit Try
                End If
            End If

            ProgressBar.Increment(1)
            Application.DoEvents()

            '*****************************************************************************************
            If pclsAutomationCOA.gf_ExcelConnection(strExcelPath, strColFormulaName & "$", DSColFormula, intLastRowColFormulaData, "I") Then

                If gf_ValidateExcelColTotalColumnName(DSColFormula) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0

                    blnRet = False
                    Exit Try
                End If
            End If
            ProgressBar.Increment(1)
            Application.DoEvents()

            '*****************************************************************************************
            If pclsAutomationCOA.gf_ExcelConnection(strExcelPath, strUserInputWsName & "$", DSUI, intLastRowUIData, "G") Then

                If gf_ValidateExcelUIColumnName(DSUI) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)

                    ProgressBar.Value = 0

                    blnRet = False
                    Exit Try
                End If
            End If
            ProgressBar.Increment(1)
            Application.DoEvents()

            '*****************************************************************************************
            If pclsAutomationCOA.gf_ExcelConnection(strExcelPath, strUserInput_Min_MaxWsName & "$", DSUIMinMax, intLastRowUIMinMaxData, "G") Then

                If gf_ValidateExcelMinMaxColumnName(DSUIMinMax) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0

                    blnRet = False
                    Exit Try
                End If
            End If

            ProgressBar.Increment(1)
            Application.DoEvents()

            '-----------------------------------------------------------------------------------------
            pf_ImportAccountExcelValidation(DSAccount, dtGrid, strAccountWsName)


            ' None of the eight field-level checks stops the flow. Each only appends rows to
            ' dtGrid, so problems from every sheet are gathered and exported together by the check
            ' below.
            ProgressBar.Increment(2)
            Application.DoEvents()

            '*****************************************************************************************
            pf_ImportDynForexExcelValidation(DSDynForex, dtGrid, strDynForexWsName)

            ProgressBar.Increment(2)
            Application.DoEvents()

            '*****************************************************************************************
            pf_ImportColForexExcelValidation(DSColForex, dtGrid, strColForexWsName)

            ProgressBar.Increment(2)
            Application.DoEvents()

            '*****************************************************************************************
            pf_ImportDynTotalExcelValidation(DSDynFormula, dtGrid, strDynFormulaName)
            ProgressBar.Increment(2)
            Application.DoEvents()

            '*****************************************************************************************
            pf_ImportRowTotalExcelValidation(DSRowFormula, dtGrid, strRowFormulaName)
            ProgressBar.Increment(2)
            Application.DoEvents()

            '*****************************************************************************************
            pf_ImportColTotalExcelValidation(DSColFormula, dtGrid, strColFormulaName)
            ProgressBar.Increment(2)
            Application.DoEvents()

            '*****************************************************************************************
            pf_ImportUIExcelValidation(DSUI, dtGrid, strUserInputWsName)
            ProgressBar.Increment(2)
            Application.DoEvents()
            '*****************************************************************************************
            pf_ImportMinMaxExcelValidation(DSUIMinMax, dtGrid, strUserInput_Min_MaxWsName)
            ProgressBar.Increment(2)
            Application.DoEvents()
            '-----------------------------------------------------------------------------------------
            If dtGrid.Rows.Count > 0 Then
                ' One error sheet covers all the sheets checked so far. Each row's OriWorksheet
                ' names the sheet that its hyperlink points to.
                gf_ExportErrorWorkSheet(strExcelPath, dtGrid, strErrorWsNme)
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & _
                                           strErrorWsNme & """ worksheet for more information", _
                                           MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                blnRet = False
                Exit Try
            End If
            ProgressBar.Increment(1)
            Application.DoEvents()
            ' dtGrid is already empty at this point, because any rows in it would have ended the
            ' import above.
            dtGrid.Rows.Clear()

            '************************************************************************************************
            If Not gf_ValidatedImportDesignExcel(DSDesign, intLastRowDesignData, intCommentTwoIndex, dtGrid, _
                                strDesignWsName, dtDesign, _
                                dtDesignExtended, dtTemplate, dtDesignCellType, DSAccount, DSDynForex, DSColForex, _
                                DSDynFormula, DSRowFormula, DSColFormula, DSUI, DSUIMinMax) Then
                'Save error worksheet 
                gf_ExportErrorWorkSheet(strExcelPath, dtGrid, strErrorWsNme)
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & _
                                           strErrorWsNme & """ worksheet for more information", _
                                           MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                blnRet = False
                Exit Try
            End If
            ' The three design stages run in this order, and each one can stop the import on its
            ' own. The first receives the design tables together with every detail DataSet. The
            ' cell-type and extended stages take those same tables afterwards, so they must run
            ' after it.
            dtGrid.Rows.Clear()
            ProgressBar.Increment(6)
            Application.DoEvents()

            '************************************************************************************************
            If Not gf_ValidatedImportDesignExcelCellType(dtDesign, dtDesignCellType, dtDesignExtended, DSDesign, _
                                         intCommentTwoIndex, intLastRowDesignData, dtGrid, strDesignWsName) Then
                'Save error worksheet 
                gf_ExportErrorWorkSheet(strExcelPath, dtGrid, strErrorWsNme)
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & _
                                           strErrorWsNme & """ worksheet for more information", _
                                           MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                blnRet = False
                Exit Try
            End If
            dtGrid.Rows.Clear()
            ProgressBar.Increment(3)
            Application.DoEvents()


            ' The extended stage receives dtTemplate but not dtDesign. It uses the same
            ' intCommentTwoIndex and intLastRowDesignData values as the two stages before it.
            If Not gf_ValidatedImportDesignExcelExtended(dtDesignExtended, dtDesignCellType, dtTemplate, DSDesign, _
                                         intCommentTwoIndex, intLastRowDesignData, dtGrid, strDesignWsName) Then
                'Save error worksheet 
                gf_ExportErrorWorkSheet(strExcelPath, dtGrid, strErrorWsNme)
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & _
                                           strErrorWsNme & """ worksheet for more information", _
                                           MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                blnRet = False
                Exit Try
            End If
            ' The eight detail validators that follow run one after another, and their results are
            ' not tested. Only the row count of dtGrid afterwards decides the outcome. Account,
            ' user input and min/max rows go through dtAccount, while the forex and formula sheets
            ' all share dtDynForex. Every one of them also receives dtDesignCellType and the
            ' dtImportData built at the start.
            dtGrid.Rows.Clear()
            ProgressBar.Increment(4)
            Application.DoEvents()

            '************************************************************************************************
            '-----------------------------------------------------------------------------------------

            gf_ValidatedImportAccountExcel(DSAccount, dtGrid, strAccountWsName, dtAccount, dtDesignCellType, dtImportData)

            ProgressBar.Increment(4)
            Application.DoEvents()

            '************************************************************************************************
            gf_ValidatedImportDynForexExcel(DSDynForex, dtGrid, strDynForexWsName, dtDynForex, dtDesignCellType, dtImportData)
            ProgressBar.Increment(4)
            Application.DoEvents()


            '************************************************************************************************
            gf_ValidatedImportColForexExcel(DSColForex, dtGrid, strColForexWsName, dtDynForex, dtDesignCellType, dtImportData)

            ProgressBar.Increment(4)
            Application.DoEvents()

            '************************************************************************************************
            gf_ValidatedImportDynTotalExcel(DSDynFormula, dtGrid, strDynFormulaName, dtDynForex, dtDesignCellType, dtImportData)

            ProgressBar.Increment(4)
            Application.DoEvents()

            '************************************************************************************************
            gf_ValidatedImportRowTotalExcel(DSRowFormula, dtGrid, strRowFormulaName, dtDynForex, dtDesignCellType, dtImportData)

            ProgressBar.Increment(4)
            Application.DoEvents()

            '************************************************************************************************
            gf_ValidatedImportColTotalExcel(DSColFormula, dtGrid, strColFormulaName, dtDynForex, dtDesignCellType, dtImportData)

            ProgressBar.Increment(4)
            Application.DoEvents()
            '************************************************************************************************
            gf_ValidatedImportUIExcel(DSUI, dtGrid, strUserInputWsName, dtAccount, dtDesignCellType, dtImportData)

            ProgressBar.Increment(4)
            Application.DoEvents()
            '************************************************************************************************
            gf_ValidatedImportUIMinMaxExcel(DSUIMinMax, dtGrid, strUserInput_Min_MaxWsName, dtAccount, dtDesignCellType, dtImportData)


            ProgressBar.Increment(4)
            Application.DoEvents()


            ' A single error sheet gathers the problems of all eight detail sheets.
            If dtGrid.Rows.Count > 0 Then
                gf_ExportErrorWorkSheet(strExcelPath, dtGrid, strErrorWsNme)
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & _
                                           strErrorWsNme & """ worksheet for more information", _
                                           MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                blnRet = False
                Exit Try
            End If

            '************************************************************************************************
            ProgressBar.Increment(1)
            Application.DoEvents()

            dtGrid.Rows.Clear()
            ' The row and column total checks use dtAccount and dtDynForex as they stand after the
            ' detail validation. For that reason they run only after that validation has produced
            ' no errors.
            gf_ValidatedImportDesignRowTotalExcel(dtDesignCellType, dtGrid, strRowFormulaName, _
                                        dtDynForex, dtAccount, dtDesign, dtDesignExtended, DSRowFormula)
            ProgressBar.Increment(4)
            Application.DoEvents()
            '************************************************************************************************
            gf_ValidatedImportDesignColTotalExcel(dtDesignCellType, dtGrid, strColFormulaName, _
                                        dtDynForex, dtAccount, dtDesign, dtDesignExtended, DSColFormula)

            ProgressBar.Increment(4)
            Application.DoEvents()


            If dtGrid.Rows.Count > 0 Then
                gf_ExportErrorWorkSheet(strExcelPath, dtGrid, strErrorWsNme)
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & _
                                           strErrorWsNme & """ worksheet for more information", _
                                           MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                blnRet = False
                Exit Try
            End If
            ProgressBar.Increment(1)
            Application.DoEvents()
            'Audit trail
            If Not FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, strExcelPath, "", "", "", "", "", "", _
                                                                 "", "", "", "", "", "", "Import", False, "") Then
                ' The audit entry is written before gf_SaveRecord runs, so a save that fails below
                ' still leaves this "Import" entry in the audit trail.
                gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, _
                                            MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                blnRet = False
                Exit Try
            End If
            ProgressBar.Increment(3)
            Application.DoEvents()

            ' These controls are only used to carry values into gf_SaveRecord: the template name
            ' goes in Text, the template code in Tag, and the header setup code in the section
            ' control's Text. They are disposed only after a successful save.
            Dim ctrlTempCode As New DrateTix.FMerge_TextBox
            ' These two text boxes are not added to any form here. They exist only to carry values
            ' into gf_SaveRecord.
            Dim ctrlSectionCode As New DrateTix.FMerge_TextBox
            ' Text gets strTemplateName, which holds the sheet's Code cell. Tag gets
            ' strTemplateCode, which is empty unless an existing template matched and overwrite
            ' was allowed.
            ctrlTempCode.Text = strTemplateName
            ctrlTempCode.Tag = strTemplateCode
            ' strHeaderSetupCode holds the Description cell of the template row.
            ctrlSectionCode.Text = strHeaderSetupCode

            ' gf_SaveRecord gets the same table instances that were initialized at the start and
            ' filled along the way, together with the header and both comments read from the
            ' design sheet.
            If Not pclsWNTFSTemplateSetup.gf_SaveRecord(ctrlTempCode, ctrlSectionCode, strHeaderDesign, strCommentOne, _
                                                        strCommentTwo, dtDesign, _
                                                        dtDesignExtended, dtDesignCellType, dtAccount, dtDynForex, _
                                                        dtTemplate, "W_NTFS_TemplateSetup") Then


                ' No message is shown here when the save fails.
                ProgressBar.Value = 0
                blnRet = False
                Exit Try
            End If
            ctrlSectionCode.Dispose()
            ctrlTempCode.Dispose()
            ' This final step brings the bar to 100.
            ProgressBar.Increment(8)
            Application.DoEvents()

            '***************************************************************************************
Reject:

        Catch ex As Exception
            ' Any exception along the way ends up here. It shows its message and the method
            ' returns False.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            blnRet = False
            ' APPExcel is still set only when the exception occurred while the first Excel
            ' instance was open. Only that early phase is cleaned up here.
            If Not APPExcel Is Nothing Then clsExtended.gf_KillExcelProcess(APPExcel, WkBook)
        End Try

        ' blnRet is True only when no failure path ran. Exit Try, GoTo Reject and the Catch block
        ' all arrive here.
        Return blnRet
    End Function

End Class
