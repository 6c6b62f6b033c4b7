' Imports a cash flow template workbook into the group or entity chosen on the form.
' gf_ImportCFTemplate opens the file in Excel only to confirm that six worksheets are present and
' to count their rows, then closes Excel. It then reads each sheet into a DataSet and runs the
' data through three rounds of checks before saving. Every round writes cell errors into one
' shared error table built by gf_BuildErrorDatatable; on failure that table is exported to an
' error worksheet in the same file and the import stops with False. gf_BuildImportDataTable gives
' the six target tables their columns, and gf_ValidateExcelCFTempColumnName checks the main
' sheet's headers and renames them to fixed names. The thread culture is switched to en-US for the
' whole run and restored in the Finally block.
Option Explicit On
Imports System.Data.SqlClient
Imports RalviRel
Imports FMergeBusiness.clsModuleFunction
Imports FMergeBusiness.clsExtended
Imports DrateTix

Partial Public Class clsAutomationCFTemplate
    Inherits FMergeBusiness.clsData

#Region " Import Functions " 

    ''' <summary>
    ''' Returns True only when every check passes and gf_SaveRecord succeeds; each failure shows its
    ''' own message, resets the progress bar and exits with False. On the success path the
    ''' increments add up to exactly the bar's Maximum of 100: 5 after reading row counts, 5 after
    ''' loading the sheets, 6 x 5 for the structural checks, 5 + 5 + 5 between the later rounds, 5 x
    ''' 5 for the per-sheet imports, 5 before the audit entry and 15 after saving.
    ''' </summary>
    Public Function gf_ImportCFTemplate(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef txtDefaultLoc As FMerge_TextBox, ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef ProgressBar As System.Windows.Forms.ProgressBar, ByRef sFormName As String) As Boolean
        ' Captured before the Try so the Finally block can put the caller's culture back on every
        ' exit path, including each early Exit Function.
        Dim oldCI As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        ' Excel and the workbook are declared outside the Try so the Catch block can still close
        ' Excel if an exception interrupts the run.
        Dim obj_Excel As Microsoft.Office.Interop.Excel.Application = Nothing 'Excel Application
        Dim objWB As Microsoft.Office.Interop.Excel.Workbook = Nothing 'Workbook
        Try
            ' Set to True up front and never set to True again, so reaching the end without an
            ' Exit Function returns True.
            gf_ImportCFTemplate = True

            Dim blnSaveSuccessful As Boolean
            Dim blnSheet1Exist As Boolean
            Dim blnSheet2Exist As Boolean
            Dim blnSheet3Exist As Boolean
            Dim blnSheet4Exist As Boolean
            Dim blnSheet5Exist As Boolean
            Dim blnSheet6Exist As Boolean

            Dim sDefaultLocCode As String
            Dim blnIsGroup As Boolean

            ' A non-blank group selection takes precedence over the entity selection. The chosen
            ' lookup's Fin_Entity_Main_Code value and blnIsGroup are later passed together to
            ' gf_ValidatedImportCFTempExcel.
            If cboGroup.Text.Trim() <> "" Then
                sDefaultLocCode = cboGroup.Text("Fin_Entity_Main_Code")
                blnIsGroup = True
            Else
                sDefaultLocCode = cboEntity.Text("Fin_Entity_Main_Code")
                blnIsGroup = False
            End If

            Dim dtstExcelImportCFTempMain As New DataSet
            Dim dtstExcelTransHeader As New DataSet
            Dim dtstExcelCOA As New DataSet
            Dim dtstExcelTransHeaderClosing As New DataSet
            Dim dtstExcelCOAClosing As New DataSet
            Dim dtstExcelNCIAcqClosing As New DataSet

            blnSheet1Exist = False
            blnSheet2Exist = False
            blnSheet3Exist = False
            blnSheet4Exist = False
            blnSheet5Exist = False
            blnSheet6Exist = False

            Dim dtblError As New DataTable
            Dim dtblCFTemplateMain As New DataTable
            Dim dtblMovement As New DataTable
            Dim dtblTransfer As New DataTable
            Dim dtblNonCash As New DataTable
            Dim dtblNCIAcq As New DataTable
            Dim dtblWorkCapital As New DataTable

            Dim objWS As Microsoft.Office.Interop.Excel.Worksheet 'Worksheet
            Dim iMovementTotalRow As Integer
            Dim iTransferTotalRow As Integer
            Dim iNonCashTotalRow As Integer
            Dim iNCIAcqTotalRow As Integer
            Dim iWorkCapitalTotalRow As Integer
            Dim iCFTemplateTotalRow As Integer
            Dim blnImportCFTempSuccessful As Boolean
            Dim blnTransHeaderValidationSuccessful As Boolean
            Dim blnCOAValidationSuccessful As Boolean
            Dim blnCOAClosingValidationSuccessful As Boolean
            Dim blnNCIValidationSuccessful As Boolean
            Dim blnTransHeaderCloseValidationSuccessful As Boolean
            Dim blnImportCFTempMainSuccessful As Boolean
            Dim blnImportMovementSuccessful As Boolean
            Dim blnImportTransferSuccessful As Boolean
            Dim blnImportNonCashSuccessful As Boolean
            Dim blnImportNCIAcqSuccessful As Boolean
            Dim blnImportWorkCapitalSuccessful As Boolean

            Dim strMsgCode As String

            Dim sFileName As Object
            Dim iPos As Integer

            iCFTemplateTotalRow = 0
            iMovementTotalRow = 0
            iTransferTotalRow = 0
            iNonCashTotalRow = 0
            iNCIAcqTotalRow = 0
            iWorkCapitalTotalRow = 0

            ' Until the import returns, number and date conversion in this thread follows en-US
            ' rules, whatever the user's regional settings are.
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

            ' sFileName is an Object, so IndexOf and the concatenation below bind at run time; it
            ' is converted back to String when the workbook is opened.
            sFileName = txtDefaultLoc.Text.Trim
            strMsgCode = ""

            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            ' The table is emptied of rows and columns before gf_BuildErrorDatatable adds its four
            ' columns, so the Add calls there cannot collide with existing names.
            dtblError.Rows.Clear()
            dtblError.Columns.Clear()

            gf_BuildErrorDatatable(dtblError)

            ' The six target tables get only their columns here. They are passed empty to the
            ' validation calls that take them, and all six are then handed to gf_SaveRecord
            ' together.
            gf_BuildImportDataTable(dtblCFTemplateMain, dtblMovement, dtblTransfer, dtblNonCash, dtblNCIAcq, dtblWorkCapital)

            ' The search ignores case and matches anywhere in the path. For example,
            ' "C:\data\template" becomes "C:\data\template.xls", while "template.xlsx" and
            ' "template.XLS" are left alone.
            iPos = sFileName.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)

            If iPos = -1 Then
                sFileName = sFileName & ".xls"
            End If

            ' The open-file check runs before Excel is started, so a failure here needs no Excel
            ' cleanup; its message code is shown as returned.
            Dim blnIsValid As Boolean = gf_ValidateExcelFileIsOpen(sFileName, strMsgCode)

            If blnIsValid = False Then
                gclsError.gf_ErrorHandler(strMsgCode, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, True)
                gf_ImportCFTemplate = False
                Exit Function
            End If

            ' A separate Excel instance is started. IgnoreRemoteRequests stops it from answering
            ' DDE requests from other programs, so files the user opens elsewhere do not land in
            ' this instance while the import runs.
            obj_Excel = New Microsoft.Office.Interop.Excel.ApplicationClass
            obj_Excel.IgnoreRemoteRequests = True
            ' The same path is used again later by gf_ExcelConnection and gf_ExportErrorWorkSheet.
            ' If the path lacked ".xls", that extension was appended above.
            objWB = obj_Excel.Workbooks.Open(CType(sFileName, String))

            ' Sheet names are matched case-insensitively against sWs1, sWs3, sWs5, sWs7, sWs9 and
            ' sWs11. Each flag can only turn True, so sheet order and extra sheets in the workbook
            ' do not matter.
            For Each objWS In objWB.Worksheets
                If objWS.Name.ToLower = sWs1.ToLower Then
                    blnSheet1Exist = True
                End If
                If objWS.Name.ToLower = sWs3.ToLower Then
                    blnSheet2Exist = True
                End If
                If objWS.Name.ToLower = sWs5.ToLower Then
                    blnSheet3Exist = True
                End If
                If objWS.Name.ToLower = sWs7.ToLower Then
                    blnSheet4Exist = True
                End If
                If objWS.Name.ToLower = sWs9.ToLower Then
                    blnSheet5Exist = True
                End If
                If objWS.Name.ToLower = sWs11.ToLower Then
                    blnSheet6Exist = True
                End If
            Next

            ' Any one of the six sheets missing gives the same InvalidIncorrectFile message.
            ' DisplayAlerts is switched off first so that closing through gf_KillExcelProcess
            ' raises no Excel prompt.
            If blnSheet1Exist = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, False)
                obj_Excel.DisplayAlerts = False
                gf_KillExcelProcess(obj_Excel, objWB)
                gf_ImportCFTemplate = False
                Exit Function
            End If

            If blnSheet2Exist = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, False)
                obj_Excel.DisplayAlerts = False
                gf_KillExcelProcess(obj_Excel, objWB)
                gf_ImportCFTemplate = False
                Exit Function
            End If

            If blnSheet3Exist = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, False)
                obj_Excel.DisplayAlerts = False
                gf_KillExcelProcess(obj_Excel, objWB)
                gf_ImportCFTemplate = False
                Exit Function
            End If

            If blnSheet4Exist = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, False)
                obj_Excel.DisplayAlerts = False
                gf_KillExcelProcess(obj_Excel, objWB)
                gf_ImportCFTemplate = False
                Exit Function
            End If

            If blnSheet5Exist = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, False)
                obj_Excel.DisplayAlerts = False

                gf_KillExcelProcess(obj_Excel, objWB)
                gf_ImportCFTemplate = False
                Exit Function
            End If

            If blnSheet6Exist = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, False)
                obj_Excel.DisplayAlerts = False

                gf_KillExcelProcess(obj_Excel, objWB)
                gf_ImportCFTemplate = False
                Exit Function
            End If

            ' One last-row count is read per sheet while the workbook is still open, and each is
            ' later passed to gf_ExcelConnection for the matching sheet. After the For Each loop,
            ' objWS holds whichever worksheet was enumerated last.
            iCFTemplateTotalRow = pclsAutomationCOA.gf_FindLastRow(obj_Excel, objWB, objWS, sWs1)
            iMovementTotalRow = pclsAutomationCOA.gf_FindLastRow(obj_Excel, objWB, objWS, sWs3)
            iTransferTotalRow = pclsAutomationCOA.gf_FindLastRow(obj_Excel, objWB, objWS, sWs5)
            iNonCashTotalRow = pclsAutomationCOA.gf_FindLastRow(obj_Excel, objWB, objWS, sWs7)
            iNCIAcqTotalRow = pclsAutomationCOA.gf_FindLastRow(obj_Excel, objWB, objWS, sWs9)
            iWorkCapitalTotalRow = pclsAutomationCOA.gf_FindLastRow(obj_Excel, objWB, objWS, sWs11)


            ' This call runs against the still-open workbook with strErrorWsNme before Excel is
            ' closed. Errors from this run are written only later, through gf_ExportErrorWorkSheet
            ' on the file path.
            pclsAutomationCOA.gf_DeleteErrorWs(obj_Excel, objWB, objWS, sFileName, strErrorWsNme)

            ' Excel is closed here, before any sheet data is read. obj_Excel is set to Nothing so
            ' the Catch block does not try to close it a second time.
            gf_KillExcelProcess(obj_Excel, objWB)
            obj_Excel = Nothing
            ProgressBar.Increment(5)
            ' DoEvents after each increment lets the form repaint the progress bar during this
            ' long synchronous run.
            System.Windows.Forms.Application.DoEvents()

            'Excel Validation

            'Retrieve Excel (CF Template) Dataset
            If pclsAutomationCOA.gf_ExcelConnection(sFileName, sWs1 & "$", dtstExcelImportCFTempMain, iCFTemplateTotalRow, "F") = True Then
                ' Each sheet is read by its name plus "$", the row count found above and a
                ' one-letter argument that varies by sheet. A failed read exits with False and
                ' shows no message of its own here, while a header mismatch shows
                ' InvalidIncorrectFile. Both reset the bar, since assigning Nothing to the Integer
                ' Value gives 0.
                If gf_ValidateExcelCFTempColumnName(dtstExcelImportCFTempMain) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, False)
                    ProgressBar.Value = Nothing
                    gf_ImportCFTemplate = False
                    Exit Function
                End If
            Else
                ProgressBar.Value = Nothing
                gf_ImportCFTemplate = False
                Exit Function
            End If

            'Retrieve Excel (Trans Header) Dataset
            If pclsAutomationCOA.gf_ExcelConnection(sFileName, sWs3 & "$", dtstExcelTransHeader, iMovementTotalRow, "I") = True Then
                ' The same header check serves this sheet and the sWs11 sheet; the Boolean
                ' argument is True here and False for sWs11.
                If gf_ValidateExcelTransHeaderColumnName(dtstExcelTransHeader, True) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, False)
                    ProgressBar.Value = Nothing
                    gf_ImportCFTemplate = False
                    Exit Function
                End If
            Else
                ProgressBar.Value = Nothing
                gf_ImportCFTemplate = False
                Exit Function
            End If

            'Retrieve Excel (COA) Dataset
            If pclsAutomationCOA.gf_ExcelConnection(sFileName, sWs5 & "$", dtstExcelCOA, iTransferTotalRow, "G") = True Then
                ' gf_ValidateExcelCOAColumnName is shared by the sWs5 and sWs7 sheets. The header
                ' text passed differs: "(debit)/credit" here and "(income) / expenditure" for
                ' sWs7.
                If gf_ValidateExcelCOAColumnName(dtstExcelCOA, "(debit)/credit") = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, False)
                    ProgressBar.Value = Nothing
                    gf_ImportCFTemplate = False
                    Exit Function
                End If
            Else
                ProgressBar.Value = Nothing
                gf_ImportCFTemplate = False
                Exit Function
            End If

            'Retrieve Excel (COA) Dataset
            If pclsAutomationCOA.gf_ExcelConnection(sFileName, sWs7 & "$", dtstExcelCOAClosing, iNonCashTotalRow, "G") = True Then
                If gf_ValidateExcelCOAColumnName(dtstExcelCOAClosing, "(income) / expenditure") = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, False)
                    ProgressBar.Value = Nothing
                    gf_ImportCFTemplate = False
                    Exit Function
                End If
            Else
                ProgressBar.Value = Nothing
                gf_ImportCFTemplate = False
                Exit Function
            End If

            'Retrieve Excel (NCI Acq report mapping) Dataset
            If pclsAutomationCOA.gf_ExcelConnection(sFileName, sWs9 & "$", dtstExcelNCIAcqClosing, iNCIAcqTotalRow, "G") = True Then
                If gf_ValidateExcelNCIAcqColumnName(dtstExcelNCIAcqClosing) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, False)
                    ProgressBar.Value = Nothing
                    gf_ImportCFTemplate = False
                    Exit Function
                End If
            Else
                ProgressBar.Value = Nothing
                gf_ImportCFTemplate = False
                Exit Function
            End If

            'Retrieve Excel (Trans Header) Dataset
            If pclsAutomationCOA.gf_ExcelConnection(sFileName, sWs11 & "$", dtstExcelTransHeaderClosing, iWorkCapitalTotalRow, "H") = True Then
                If gf_ValidateExcelTransHeaderColumnName(dtstExcelTransHeaderClosing, False) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, False)
                    ProgressBar.Value = Nothing
                    gf_ImportCFTemplate = False
                    Exit Function
                End If
            Else
                ProgressBar.Value = Nothing
                gf_ImportCFTemplate = False
                Exit Function
            End If

            ' Only the main template sheet must hold rows; the other five sheets may be empty and
            ' the import still continues. The Tables.Count test makes a DataSet with no table
            ' count as zero rows.
            Dim iCFTemplateTotalRows As Integer = 0
            If dtstExcelImportCFTempMain.Tables.Count > 0 Then
                iCFTemplateTotalRows = dtstExcelImportCFTempMain.Tables(0).Rows.Count
            End If

            ' An empty main sheet shows NoData. Excel is already closed at this point, so only the
            ' progress bar needs resetting.
            If iCFTemplateTotalRows = 0 Then
                gclsError.gf_ErrorHandler("NoData", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, False)
                ProgressBar.Value = Nothing
                gf_ImportCFTemplate = False
                Exit Function
            End If

            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            blnImportCFTempSuccessful = True
            blnTransHeaderValidationSuccessful = True
            blnCOAValidationSuccessful = True
            blnCOAClosingValidationSuccessful = True
            blnNCIValidationSuccessful = True
            blnTransHeaderCloseValidationSuccessful = True

            ' All six structural checks run even when an earlier one fails. This way dtblError
            ' collects errors from every sheet, and the user sees them in one exported worksheet.
            blnImportCFTempSuccessful = pf_ImportCFTempExcelValidation(dtstExcelImportCFTempMain, dtblError, sWs1)
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            blnTransHeaderValidationSuccessful = pf_ImportTransDescExcelValidation(dtstExcelTransHeader, dtblError, sWs3, True)
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            blnCOAValidationSuccessful = pf_ImportCOAExcelValidation(dtstExcelCOA, dtblError, sWs5)
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            blnCOAClosingValidationSuccessful = pf_ImportCOAExcelValidation(dtstExcelCOAClosing, dtblError, sWs7)
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            blnNCIValidationSuccessful = pf_ImportNCIAcqExcelValidation(dtstExcelNCIAcqClosing, dtblError, sWs9)
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            blnTransHeaderCloseValidationSuccessful = pf_ImportTransDescExcelValidation(dtstExcelTransHeaderClosing, dtblError, sWs11, False)
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            If blnImportCFTempSuccessful = False Or blnTransHeaderValidationSuccessful = False Or blnCOAValidationSuccessful = False Or blnCOAClosingValidationSuccessful = False Or blnNCIValidationSuccessful = False Or blnTransHeaderCloseValidationSuccessful = False Then

                ' The error table is written back into the source file under strErrorWsNme before
                ' the message box points the user to that worksheet.
                gf_ExportErrorWorkSheet(sFileName, dtblError, strErrorWsNme)

                ' 1st to check if error occur
                gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf _
                    & "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, True)    'V1.0.6
                ProgressBar.Value = Nothing

                gf_ImportCFTemplate = False
                Exit Function
            End If

            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            'Retrieve and process valid data
            dtblError.Rows.Clear()

            ' These six tables are filled once by gf_RetrieveRecords and then passed as inputs to
            ' the validation calls below, so the records are read only once per import.
            Dim dtblCFTransCode As New DataTable
            Dim dtblCFTransSubCode As New DataTable
            Dim dtblCFTransParent As New DataTable
            Dim dtblTransHeader As New DataTable
            Dim dtblTransDesc As New DataTable
            Dim dtblRecordCOA As New DataTable

            gf_RetrieveRecords(dtblCFTransCode, dtblCFTransSubCode, dtblCFTransParent, dtblTransHeader, dtblTransDesc, dtblRecordCOA) 'V3.0.0

            ' The main template sheet must pass first, because dtblCFTemplateMain, filled here, is
            ' an input to all five per-sheet imports below.
            blnImportCFTempMainSuccessful = gf_ValidatedImportCFTempExcel(dtstExcelImportCFTempMain, dtblError, dtblCFTemplateMain, sWs1, sDefaultLocCode, blnIsGroup, dtblCFTransCode, dtblCFTransSubCode)

            If blnImportCFTempMainSuccessful = False Then

                gf_ExportErrorWorkSheet(sFileName, dtblError, strErrorWsNme)

                ' 1st to check if error occur
                gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf _
                    & "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, True)    'V1.0.6
                ProgressBar.Value = Nothing

                gf_ImportCFTemplate = False
                Exit Function
            End If

            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            ' The error table is cleared before each round, so an exported error worksheet lists
            ' only the errors of the round that failed.
            dtblError.Rows.Clear()

            ' A False result here does not stop the import by itself. The user is prompted, and
            ' only a No answer exports these errors and stops. On any other answer, the errors are
            ' discarded by the Clear that follows.
            If gf_ValidatedImportCFTempExcelExistsRecord(dtblError, dtblCFTemplateMain, sWs1) = False Then
                If FMergeBusiness.clsData.gf_CashFlowTemplateAutomationPrompt() = System.Windows.Forms.DialogResult.No Then
                    gf_ExportErrorWorkSheet(sFileName, dtblError, strErrorWsNme)
                    ProgressBar.Value = Nothing

                    gf_ImportCFTemplate = False
                    Exit Function
                End If
            End If

            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            dtblError.Rows.Clear()

            blnImportMovementSuccessful = True
            blnImportTransferSuccessful = True
            blnImportNonCashSuccessful = True
            blnImportNCIAcqSuccessful = True
            blnImportWorkCapitalSuccessful = True


            ' All five sheet imports run before any result is checked, so errors from every sheet
            ' collect in dtblError. The transfer, non-cash and NCI sheets share one method, told
            ' apart by the numbers 1, 2 and 3 and by their target tables.
            blnImportMovementSuccessful = gf_ValidatedImportCFMovExcel(dtstExcelTransHeader, dtblError, dtblMovement, dtblCFTemplateMain, sWs3, sWs1, dtblCFTransCode, dtblCFTransSubCode, dtblCFTransParent, dtblTransHeader, dtblTransDesc)
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()
            blnImportTransferSuccessful = gf_ValidatedImportCFTrfNonCashNCIAcqExcel(dtstExcelCOA, dtblError, dtblTransfer, dtblCFTemplateMain, 1, sWs5, sWs1, dtblCFTransCode, dtblCFTransSubCode, dtblRecordCOA)
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()
            blnImportNonCashSuccessful = gf_ValidatedImportCFTrfNonCashNCIAcqExcel(dtstExcelCOAClosing, dtblError, dtblNonCash, dtblCFTemplateMain, 2, sWs7, sWs1, dtblCFTransCode, dtblCFTransSubCode, dtblRecordCOA)
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()
            blnImportNCIAcqSuccessful = gf_ValidatedImportCFTrfNonCashNCIAcqExcel(dtstExcelNCIAcqClosing, dtblError, dtblNCIAcq, dtblCFTemplateMain, 3, sWs9, sWs1, dtblCFTransCode, dtblCFTransSubCode, dtblRecordCOA)
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()
            blnImportWorkCapitalSuccessful = gf_ValidatedImportCFWorkCapExcel(dtstExcelTransHeaderClosing, dtblError, dtblWorkCapital, dtblCFTemplateMain, sWs11, sWs1, dtblCFTransCode, dtblCFTransSubCode, dtblTransHeader, dtblTransDesc)
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            ' A failure in any one of the five sheets blocks the whole save, so nothing from the
            ' other sheets reaches gf_SaveRecord.
            If blnImportMovementSuccessful = False Or blnImportTransferSuccessful = False Or blnImportNonCashSuccessful = False Or blnImportNCIAcqSuccessful = False Or blnImportWorkCapitalSuccessful = False Then
                'V3.0.0

                gf_ExportErrorWorkSheet(sFileName, dtblError, strErrorWsNme)

                ' 1st to check if error occur
                gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf _
                    & "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, True)    'V1.0.6
                ProgressBar.Value = Nothing

                gf_ImportCFTemplate = False
                Exit Function
            End If

            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            'V1.0.20
            'Audit trial insert
            If gf_AuditTrialInsert(sFormName, sFileName, "", "", "", "", "", cboGroup.Text.Trim(), cboEntity.Text.Trim(), "", "", "", "", "", "Import", False, "") = False Then
                ' The audit entry is written before gf_SaveRecord, so a failed audit insert stops
                ' the import before anything is saved. The entry records the group and entity text
                ' as shown on the form.
                gclsError.gf_ErrorHandler("Import failed.", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, True)
                ProgressBar.Value = Nothing
                gf_ImportCFTemplate = False
                Exit Function
            End If

            ' Cleared so that a code left over from the open-file check cannot be shown as a save
            ' error.
            strMsgCode = ""

            ' All six tables are saved in one call together with both lookups. When the call fails
            ' without filling strMsgCode, the generic message below is used instead.
            blnSaveSuccessful = gf_SaveRecord(dtblCFTemplateMain, dtblMovement, dtblTransfer, dtblNonCash, dtblNCIAcq, dtblWorkCapital, _
                                            cboGroup, cboEntity, strMsgCode)


            If blnSaveSuccessful = False Then
                If strMsgCode = "" Then
                    strMsgCode = "An error occurs while import the cash flow template transaction" 'V1.0.6
                End If

                gclsError.gf_ErrorHandler(strMsgCode, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, True)
                ProgressBar.Value = Nothing
                gf_ImportCFTemplate = False
                Exit Function
            End If

            '[V1.0.4 start]
            ProgressBar.Increment(15)
            System.Windows.Forms.Application.DoEvents()
            '[V1.0.4 end]

        Catch ex As Exception
            ' The exception message is shown as is. Excel is closed here only if the failure came
            ' between starting it and the row-count step, since obj_Excel is Nothing after Excel
            ' was shut down there.
            gclsError.gf_ErrorHandler(ex.Message, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, True)
            gf_ImportCFTemplate = False
            If Not obj_Excel Is Nothing Then
                obj_Excel.DisplayAlerts = False
                gf_KillExcelProcess(obj_Excel, objWB)
            End If
        Finally
            ' Runs on success, on every Exit Function and after the Catch, so the caller's culture
            ' is always restored.
            System.Threading.Thread.CurrentThread.CurrentCulture = oldCI
        End Try

    End Function

    '==================================================================
    '   Function        : gf_BuildErrorDatatable()
    '   Description     : Define error table collection.
    '   Parameter       : objTbl - Data table [in, by ref]
    '   Return          : NA
    '==================================================================
    Public Sub gf_BuildErrorDatatable(ByRef tblObj As DataTable)
        ' All four columns are strings, ColumnIndex included. If a column name already exists, Add
        ' throws, and the empty Catch leaves the table as it was without telling the caller;
        ' gf_ImportCFTemplate clears the columns first for that reason.
        Try
            Dim dataCol As DataColumnCollection

            With tblObj
                dataCol = .Columns
                dataCol.Add("OriWorkSheetName", Type.GetType("System.String"))
                dataCol.Add("ColumnIndex", Type.GetType("System.String"))
                dataCol.Add("RowCode", Type.GetType("System.String"))
                dataCol.Add("ErrorMsg", Type.GetType("System.String"))
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only defines columns, so every table starts empty. dtblWorkCapital is taken ByVal, but a
    ''' DataTable is a reference type, so the columns still land on the caller's table. Amount is a
    ''' Double on the movement, transfer, non-cash and NCI tables, while the work capital table
    ''' carries codes only.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblCFTemplateMain As DataTable, _
                                        ByRef dtblMovement As DataTable, _
                                        ByRef dtblTransfer As DataTable, _
                                        ByRef dtblNonCash As DataTable, _
                                        ByRef dtblNCIAcq As DataTable, _
                                        ByVal dtblWorkCapital As DataTable)

        'Create Excel Column Name for Datatable
        With dtblCFTemplateMain
            .Columns.Add("Fin_CashFlow_Template_Code", GetType(String))
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("Fin_SubCategoryCode", GetType(String))
        End With

        With dtblMovement
            .Columns.Add("Fin_SubCategoryCode", GetType(String))
            .Columns.Add("Fin_TransactionHeaderCode", GetType(String))
            .Columns.Add("Amount", GetType(Double))
        End With

        With dtblTransfer
            .Columns.Add("Fin_SubCategoryCode", GetType(String))
            .Columns.Add("Fin_COA_Code", GetType(String))
            .Columns.Add("Amount", GetType(Double))
        End With

        With dtblNonCash
            .Columns.Add("Fin_SubCategoryCode", GetType(String))
            .Columns.Add("Fin_COA_Code", GetType(String))
            .Columns.Add("Amount", GetType(Double))
        End With

        With dtblNCIAcq
            .Columns.Add("Fin_SubCategoryCode", GetType(String))
            .Columns.Add("Fin_CashFlow_Extra_Code", GetType(String))
            .Columns.Add("Amount", GetType(Double))
        End With

        With dtblWorkCapital
            .Columns.Add("Fin_SubCategoryCode", GetType(String))
            .Columns.Add("Fin_TransactionHeaderCode", GetType(String))
        End With
    End Sub

    ''' <summary>
    ''' Returns False when any of the first six header captions, compared in lower case, differs
    ''' from its expected text; each matching column is renamed to a fixed internal name. For
    ''' example, a first header of "CODE" lowers to "code", passes, and that column becomes
    ''' CashFlow_Template_Code.
    ''' </summary>
    Private Function gf_ValidateExcelCFTempColumnName(ByRef lExcelDataset As DataSet) As Boolean
        'To check if the worksheet is an excel cash flow template
        Try
            gf_ValidateExcelCFTempColumnName = True

            With lExcelDataset
                ' With no table or no rows, nothing is checked and True comes back; the caller's
                ' row-count test then reports NoData.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Every header is tested even after a mismatch, so the result is False
                            ' if any one fails, and columns that did match are still renamed.
                            If .Columns(0).Caption.ToString.ToLower <> "code" Then
                                gf_ValidateExcelCFTempColumnName = False
                            Else
                                .Columns(0).ColumnName = "CashFlow_Template_Code"
                            End If
                            If .Columns(1).Caption.ToString.ToLower <> "description" Then
                                gf_ValidateExcelCFTempColumnName = False
                            Else
                                .Columns(1).ColumnName = "Description"
                            End If
                            If .Columns(2).Caption.ToString.ToLower <> "cf main category code" Then
                                gf_ValidateExcelCFTempColumnName = False
                            Else
                                .Columns(2).ColumnName = "MainCategoryCode"
                            End If
                            If .Columns(3).Caption.ToString.ToLower <> "cf main category" Then
                                gf_ValidateExcelCFTempColumnName = False
                            Else
                                .Columns(3).ColumnName = "MainCategory"
                            End If
                            If .Columns(4).Caption.ToString.ToLower <> "cf sub category code" Then
                                gf_ValidateExcelCFTempColumnName = False
                            Else
                                .Columns(4).ColumnName = "SubCategoryCode"
                            End If
                            If .Columns(5).Caption.ToString.ToLower <> "cf sub category" Then
                                gf_ValidateExcelCFTempColumnName = False
                            Else
                                .Columns(5).ColumnName = "SubCategory"
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' A sheet with fewer than six columns makes Columns(n) throw, and that lands here as
            ' False, the same as a wrong header.
            gf_ValidateExcelCFTempColumnName = False
        End Try
    End Function

#End Region
End Class
