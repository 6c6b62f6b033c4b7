' Imports an XBRL item workbook for the set chosen in cboXBRLSet, limited to the statements whose
' checkboxes are ticked. Excel interop opens the file to match worksheet names and find last used
' rows, then Excel is shut and each chosen sheet is read by path into its own DataSet. Rows pass
' column, empty-sheet and per-row checks, then a validating load into shared section, item and
' XBRL tables, with problems written to an error worksheet. Only with no errors does it open a
' transaction, audit, save sections then items, and commit, rolling back if one of those steps
' returns False.
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsChartOfAccount
Imports DrateTix
Imports System.Windows.Forms
Imports System.IO
Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic

Partial Public Class clsAutomationXBRLItem
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' The parameters are the form's own controls. txtDefaultLoc supplies the workbook path.
    ''' cboXBRLSet supplies the set code and is handed on to the initialise and save routines. The
    ''' six checkboxes decide which statement worksheets are loaded, validated and saved, and
    ''' sFormName is recorded in the audit entry.
    ''' </summary>
    Public Function gf_ImportXBRLItem(ByRef txtDefaultLoc As FMerge_TextBox, ByRef cboXBRLSet As FMerge_LookUp, ByRef chkBS As CheckBox, ByRef chkIS As CheckBox, ByRef chkOCI As CheckBox, ByRef chkCF As CheckBox, ByRef chkSOCIE As CheckBox, ByRef chkNTFS As CheckBox, ByRef ErrorProvider As ErrorProvider, ByRef ProgressBar As ProgressBar, ByRef sFormName As String) As Boolean
        ' Excel is started here, outside the Try, so a failure to create the interop application
        ' reaches the caller as an exception instead of going to the Catch below.
        Dim objExcel As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.Application
        Dim objWorkBk As Excel.Workbook
        Dim objWorkSht As Excel.Worksheet
        ' blnOpen is read only by the Return at the end. Every Exit Function instead returns the
        ' function's implicit result, which is never assigned and so is False. True therefore
        ' reaches the caller only when the commit path runs to the end.
        Dim blnOpen As Boolean = True
        Dim blnCheckCls As Boolean = True
        ' As New on a list of names gives each variable its own empty DataSet. A sheet that is
        ' never loaded still has a DataSet with zero tables, and the row counting below relies on
        ' that.
        Dim objCurrentNonCurrentDS, objOtherIncomeDS, objFunctionDS, objNatureDS, objOtherIncomeLossDS,
            objCashFlowDS, objSOCIEDS, objNotesDS As New DataSet
        Dim blnCurrentNonCurrentFileExists, blnFuncionFileExists, blnOtherIncomeLossFileExists, blnNatureFileExists, blnNotesFileExists, blnOtherIncomeFileExists,
            blnCashFlowFileExists, blnSOCIEFileExists As Boolean
        blnCurrentNonCurrentFileExists = True
        blnOtherIncomeFileExists = True
        blnFuncionFileExists = True
        blnNatureFileExists = True
        blnOtherIncomeLossFileExists = True
        blnCashFlowFileExists = True
        blnSOCIEFileExists = True
        blnNotesFileExists = True
        Dim objErrTb, objSectionTb, objItemTb, objXBRLTb, objXBRLItemDS As DataTable
        Dim lngCurrentNonCurrentLastRowNo, lngFunctionLastRowNo, lngNatureLastRowNo, lngOtherIncomeLastRowNo, lngOtherIncomeLossLastRowNo, lngCashFlowLastRowNo, lngSOCIELastRowNo,
            lngNotesLastRowNo As Integer
        Dim strCurrentNonCurrent, strFunction As String
        Dim objDefaultLoc As Object
        Try
            objErrTb = New DataTable
            objSectionTb = New DataTable
            objItemTb = New DataTable
            objXBRLTb = New DataTable
            ' Both flags start at "0" and are passed to gf_IntializeForm with cboXBRLSet.
            ' Afterwards the value "1" makes chkBS use the strAddXBRLCuNonCuName sheet and chkIS
            ' use the strAddXBRLFunctionName sheet. Any other value falls to the strAddXBRLOLName
            ' and strAddXBRLNatureName sheets.
            strCurrentNonCurrent = "0"
            strFunction = "0"
            ' objDefaultLoc is declared As Object, so the IndexOf and & calls on it are late-bound
            ' and need Option Strict Off.
            objDefaultLoc = txtDefaultLoc.Text.Trim

            ' strFilePath starts empty and is passed to gf_ValidateExcelFileIsOpen; when that
            ' check fails, whatever it then holds is what gf_ErrorHandler displays.
            Dim strFilePath As String = ""
            ' This set code is the filter handed to every gf_ValidatedImportXBRLItemExcel call and
            ' to gf_SaveXBRLSection, so every sheet of one run is checked and saved against the
            ' same set code.
            Dim strXBRLSetCodeFilter As String = cboXBRLSet.Text("Fin_XBRL_Set_Code")


            '**Initializes the Form
            gf_IntializeForm(cboXBRLSet, strCurrentNonCurrent, strFunction)

            ' Progress runs from 0 to 100. The fixed increments add up to 92 (5+5, six 2s, 1, six
            ' 4s, 4, six 5s, 4 and 7) whichever checkboxes are set, because they sit outside the
            ' checkbox tests. The commit then sets the bar straight to 100.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            '**Declare the DataTable structure format for ErrorResponse
            With objErrTb
                ' These four string columns are the shape every error row takes. objErrTb is
                ' passed to pf_ImportXBRLItemExcelValidation and gf_ValidatedImportXBRLItemExcel
                ' and then to gf_ExportErrorWorkSheet, so a column added or renamed here affects
                ' all three.
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Add("ColumnIndex", Type.GetType("System.String"))
                .Columns.Add("RowCode", Type.GetType("System.String"))
                .Columns.Add("OriWorksheet", Type.GetType("System.String"))
                .Columns.Add("ErrorMsg", Type.GetType("System.String"))
            End With

            '**Build DataTable Structure for XBRLItem
            Call gf_BuildImportDataTable(objSectionTb, objItemTb, objXBRLTb)

            '**Fucntion: Excel\Wb validation checking
            Dim intDotPosition As Integer = 0
            ' ".xls" is searched in any case. "C:\Map\Items" becomes "C:\Map\Items.xls",
            ' while "Items.xlsx" is left unchanged because it already contains ".xls".
            intDotPosition = objDefaultLoc.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If intDotPosition = -1 Then
                objDefaultLoc = objDefaultLoc & ".xls"
            End If

            ' The check runs on the path after the ".xls" step, so the name it tests already
            ' carries the extension. The workbook is opened through interop only when the check
            ' returns True.
            If gf_ValidateExcelFileIsOpen(objDefaultLoc, strFilePath) = False Then
                gclsError.gf_ErrorHandler(strFilePath, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                Call gf_KillExcelProcess(objExcel, objWorkBk)
                blnOpen = False
                Exit Function
            Else
                ' IgnoreRemoteRequests makes this Excel instance ignore DDE requests from other
                ' programs, so a workbook the user opens elsewhere during the import is not routed
                ' into this hidden instance.
                objExcel.IgnoreRemoteRequests = True
                ' CType is needed because objDefaultLoc is typed Object, while Workbooks.Open
                ' takes the path as a String.
                objWorkBk = objExcel.Workbooks.Open(CType(objDefaultLoc, String))
            End If

            '**To check item "CurrentNonCurrent, Function, SOCI, SOCF, SOCIE, Notes" whether exists in file
            For Each objWorkSht In objWorkBk.Worksheets
                ' Both sides are lowered, so worksheet names match case-insensitively; for
                ' example, a sheet named "ABC" matches a configured name "abc".
                If objWorkSht.Name.ToLower = strAddXBRLCuNonCuName.ToLower Then
                    blnCurrentNonCurrentFileExists = True
                End If
                If objWorkSht.Name.ToLower = strAddXBRLOLName.ToLower Then
                    blnOtherIncomeFileExists = True
                End If
                If objWorkSht.Name.ToLower = strAddXBRLFunctionName.ToLower Then
                    blnFuncionFileExists = True
                End If
                If objWorkSht.Name.ToLower = strAddXBRLNatureName.ToLower Then
                    blnNatureFileExists = True
                End If
                If objWorkSht.Name.ToLower = strAddXBRLSOCIName.ToLower Then
                    blnOtherIncomeLossFileExists = True
                End If
                If objWorkSht.Name.ToLower = strAddXBRLSOCFName.ToLower Then
                    blnCashFlowFileExists = True
                End If
                If objWorkSht.Name.ToLower = strAddXBRLSOCIEName.ToLower Then
                    blnSOCIEFileExists = True
                End If
                If objWorkSht.Name.ToLower = strAddXBRLNotesName.ToLower Then
                    blnNotesFileExists = True
                End If
            Next
            If blnCurrentNonCurrentFileExists = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                Call gf_KillExcelProcess(objExcel, objWorkBk)
                blnOpen = False
                Exit Function
            End If
            If blnOtherIncomeFileExists = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                Call gf_KillExcelProcess(objExcel, objWorkBk)
                blnOpen = False
                Exit Function
            End If
            If blnFuncionFileExists = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                Call gf_KillExcelProcess(objExcel, objWorkBk)
                blnOpen = False
                Exit Function
            End If
            If blnNatureFileExists = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                Call gf_KillExcelProcess(objExcel, objWorkBk)
                blnOpen = False
                Exit Function
            End If
            If blnOtherIncomeLossFileExists = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                Call gf_KillExcelProcess(objExcel, objWorkBk)
                blnOpen = False
                Exit Function
            End If
            If blnCashFlowFileExists = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                Call gf_KillExcelProcess(objExcel, objWorkBk)
                blnOpen = False
                Exit Function
            End If
            If blnSOCIEFileExists = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                Call gf_KillExcelProcess(objExcel, objWorkBk)
                blnOpen = False
                Exit Function
            End If
            If blnNotesFileExists = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                Call gf_KillExcelProcess(objExcel, objWorkBk)
                blnOpen = False
                Exit Function
            End If

            ProgressBar.Increment(5)
            ' DoEvents after each increment lets the form repaint the bar and handle pending
            ' messages while the import holds the UI thread. This also means clicks on the form
            ' are processed mid-import.
            System.Windows.Forms.Application.DoEvents()

            '**BS - FinXBRLCodeMapping
            lngCurrentNonCurrentLastRowNo = pclsAutomationCOA.gf_FindLastRow(objExcel, objWorkBk, objWorkSht, strAddXBRLCuNonCuName)
            ' gf_FindLastRow reads a worksheet's last used row from the open workbook. The numbers
            ' serve twice: for the empty-sheet checks below, and as the row count passed to
            ' gf_ExcelConnection later.
            lngOtherIncomeLastRowNo = pclsAutomationCOA.gf_FindLastRow(objExcel, objWorkBk, objWorkSht, strAddXBRLOLName)

            '**IS - FinXBRLMapping(Function, Nature mapping)
            lngFunctionLastRowNo = pclsAutomationCOA.gf_FindLastRow(objExcel, objWorkBk, objWorkSht, strAddXBRLFunctionName)
            lngNatureLastRowNo = pclsAutomationCOA.gf_FindLastRow(objExcel, objWorkBk, objWorkSht, strAddXBRLNatureName)

            '**SOCI - FinXBRLMapping
            lngOtherIncomeLossLastRowNo = pclsAutomationCOA.gf_FindLastRow(objExcel, objWorkBk, objWorkSht, strAddXBRLSOCIName)

            '**SOCF -- FinXBRLMapping
            lngCashFlowLastRowNo = pclsAutomationCOA.gf_FindLastRow(objExcel, objWorkBk, objWorkSht, strAddXBRLSOCFName)

            '**SOCIE - FinXBRLMapping
            lngSOCIELastRowNo = pclsAutomationCOA.gf_FindLastRow(objExcel, objWorkBk, objWorkSht, strAddXBRLSOCIEName)

            '**Notes-FinXBRLMapping(Note mapping)
            lngNotesLastRowNo = pclsAutomationCOA.gf_FindLastRow(objExcel, objWorkBk, objWorkSht, strAddXBRLNotesName)

            ' A last row of 1 is treated as a sheet with no data. For chkBS only the sheet picked
            ' by strCurrentNonCurrent is tested. With "0", a strAddXBRLOLName sheet whose last row
            ' is 1 stops the import even if the strAddXBRLCuNonCuName sheet has 40 rows.
            If chkBS.Checked = True Then
                If strCurrentNonCurrent = "1" Then
                    If lngCurrentNonCurrentLastRowNo = 1 Then
                        gclsError.gf_ErrorHandler("System detected that there is no data on """ & strAddXBRLCuNonCuName & """ worksheet. Please define data on it", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        blnOpen = False
                        Call gf_KillExcelProcess(objExcel, objWorkBk)
                        Exit Function
                    End If
                Else
                    If lngOtherIncomeLastRowNo = 1 Then
                        gclsError.gf_ErrorHandler("System detected that there is no data on """ & strAddXBRLOLName & """ worksheet. Please define data on it", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        blnOpen = False
                        Call gf_KillExcelProcess(objExcel, objWorkBk)
                        Exit Function
                    End If
                End If
            End If
            ' chkIS follows the same pattern, with strFunction choosing between the Function and
            ' Nature worksheets.
            If chkIS.Checked = True Then
                If strFunction = "1" Then
                    If lngFunctionLastRowNo = 1 Then
                        gclsError.gf_ErrorHandler("System detected that there is no data on """ & strAddXBRLFunctionName & """ worksheet. Please define data on it", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        blnOpen = False
                        Call gf_KillExcelProcess(objExcel, objWorkBk)
                        Exit Function
                    End If
                Else
                    If lngNatureLastRowNo = 1 Then
                        gclsError.gf_ErrorHandler("System detected that there is no data on """ & strAddXBRLNatureName & """ worksheet. Please define data on it", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        blnOpen = False
                        Call gf_KillExcelProcess(objExcel, objWorkBk)
                        Exit Function
                    End If
                End If
            End If
            ' Each of the remaining four statements has a single worksheet, so its check needs no
            ' selector flag.
            If chkOCI.Checked = True Then
                If lngOtherIncomeLossLastRowNo = 1 Then
                    gclsError.gf_ErrorHandler("System detected that there is no data on """ & strAddXBRLSOCIName & """ worksheet. Please define data on it", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    blnOpen = False
                    Call gf_KillExcelProcess(objExcel, objWorkBk)
                    Exit Function
                End If
            End If
            If chkCF.Checked = True Then
                If lngCashFlowLastRowNo = 1 Then
                    gclsError.gf_ErrorHandler("System detected that there is no data on """ & strAddXBRLSOCFName & """ worksheet. Please define data on it", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    blnOpen = False
                    Call gf_KillExcelProcess(objExcel, objWorkBk)
                    Exit Function
                End If
            End If
            If chkSOCIE.Checked = True Then
                If lngSOCIELastRowNo = 1 Then
                    gclsError.gf_ErrorHandler("System detected that there is no data on """ & strAddXBRLSOCIEName & """ worksheet. Please define data on it", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    blnOpen = False
                    Call gf_KillExcelProcess(objExcel, objWorkBk)
                    Exit Function
                End If
            End If
            If chkNTFS.Checked = True Then
                If lngNotesLastRowNo = 1 Then
                    gclsError.gf_ErrorHandler("System detected that there is no data on """ & strAddXBRLNotesName & """ worksheet. Please define data on it", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    blnOpen = False
                    Call gf_KillExcelProcess(objExcel, objWorkBk)
                    Exit Function
                End If
            End If

            '####### Extract data from excel and Error Worksheet Validation  #######
            pclsAutomationCOA.gf_DeleteErrorWs(objExcel, objWorkBk, objWorkSht, objDefaultLoc, strErrorWsNme)

            ' Excel is shut at this point. From here every sheet is read by file path through
            ' gf_ExcelConnection, and objExcel is no longer used for reading.
            Call gf_KillExcelProcess(objExcel, objWorkBk)

            '**Progress Bar
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            '---- Check if Excel \wb format is correct: FinXBRLCodeMapping
            If chkBS.Checked = True Then
                'FinXBRLCodeMapping Sheet(CurrentNonCurrent)
                If pclsAutomationCOA.gf_ExcelConnection(objDefaultLoc, _
                IIf(strCurrentNonCurrent = "1", strAddXBRLCuNonCuName, strAddXBRLOLName) & "$", _
                IIf(strCurrentNonCurrent = "1", objCurrentNonCurrentDS, objOtherIncomeDS), IIf(strCurrentNonCurrent = "1", lngCurrentNonCurrentLastRowNo, lngOtherIncomeLastRowNo), "J") = True Then
                    ' gf_ExcelConnection receives the worksheet name with "$" appended, the usual
                    ' OLE DB form for naming a whole worksheet as a table, together with the last
                    ' row found earlier and the column letter "J". IIf evaluates both branches and
                    ' returns Object, but both DataSets already exist. The load must add its table
                    ' to the object passed, because row counts are later read through
                    ' objCurrentNonCurrentDS and objOtherIncomeDS. A False from the load exits
                    ' without a message of its own, while a failed column check shows
                    ' InvalidIncorrectFile.
                    If gf_ValidateExcelColumnName(IIf(strCurrentNonCurrent = "1", objCurrentNonCurrentDS, objOtherIncomeDS)) = False Then
                        gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        ProgressBar.Value = 0
                        blnOpen = False
                        Exit Function
                    End If 'CurrentNonCurrnt, OtherIncome
                Else
                    ProgressBar.Value = 0
                    blnOpen = False
                    Exit Function
                End If
            End If

            '**Progress Bar
            ProgressBar.Increment(2)
            System.Windows.Forms.Application.DoEvents()

            If chkIS.Checked = True Then
                'FinXBRLMapping Sheet (Function, Nature)
                If pclsAutomationCOA.gf_ExcelConnection(objDefaultLoc, _
                IIf(strFunction = "1", strAddXBRLFunctionName, strAddXBRLNatureName) & "$", _
                IIf(strFunction = "1", objFunctionDS, objNatureDS), IIf(strFunction = "1", lngFunctionLastRowNo, lngNatureLastRowNo), "J") = True Then
                    ' This is the same load and column check for chkIS. Every IIf here must use
                    ' the same strFunction test, so that the worksheet name, the DataSet and the
                    ' last row stay paired.
                    If gf_ValidateExcelColumnName(IIf(strFunction = "1", objFunctionDS, objNatureDS)) = False Then
                        gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        ProgressBar.Value = 0
                        blnOpen = False
                        Exit Function
                    End If 'Function, Nature
                Else
                    ProgressBar.Value = 0
                    blnOpen = False
                    Exit Function
                End If
            End If

            '**Progress Bar
            ProgressBar.Increment(2)
            System.Windows.Forms.Application.DoEvents()

            'FinXBRLMapping Sheet(OtherIncomeLoss)
            If chkOCI.Checked = True Then
                If pclsAutomationCOA.gf_ExcelConnection(objDefaultLoc, _
                strAddXBRLSOCIName & "$", objOtherIncomeLossDS, lngOtherIncomeLossLastRowNo, "J") = True Then
                    ' Single-sheet statements pass their DataSet directly, and the same pattern
                    ' repeats for chkCF, chkSOCIE and chkNTFS below.
                    If gf_ValidateExcelColumnName(objOtherIncomeLossDS) = False Then
                        gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        ProgressBar.Value = 0
                        blnOpen = False
                        Exit Function
                    End If
                Else
                    ProgressBar.Value = 0
                    blnOpen = False
                    Exit Function
                End If
            End If

            '**Progress Bar
            ProgressBar.Increment(2)
            System.Windows.Forms.Application.DoEvents()

            'FinXBRLMapping Sheet(CashFlow)
            If chkCF.Checked = True Then
                If pclsAutomationCOA.gf_ExcelConnection(objDefaultLoc, _
                strAddXBRLSOCFName & "$", objCashFlowDS, lngCashFlowLastRowNo, "J") = True Then
                    If gf_ValidateExcelColumnName(objCashFlowDS) = False Then
                        gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        ProgressBar.Value = 0
                        blnOpen = False
                        Exit Function
                    End If
                Else
                    ProgressBar.Value = 0
                    blnOpen = False
                    Exit Function
                End If
            End If

            '**Progress Bar
            ProgressBar.Increment(2)
            System.Windows.Forms.Application.DoEvents()

            'FinXBRLMapping Sheet(SOCIE)
            If chkSOCIE.Checked = True Then
                If pclsAutomationCOA.gf_ExcelConnection(objDefaultLoc, _
                strAddXBRLSOCIEName & "$", objSOCIEDS, lngSOCIELastRowNo, "J") = True Then
                    If gf_ValidateExcelColumnName(objSOCIEDS) = False Then
                        gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        ProgressBar.Value = 0
                        blnOpen = False
                        Exit Function
                    End If
                Else
                    ProgressBar.Value = 0
                    blnOpen = False
                    Exit Function
                End If
            End If

            '**Progress Bar
            ProgressBar.Increment(2)
            System.Windows.Forms.Application.DoEvents()

            'FinXBRLMapping Sheet(Notes)
            If chkNTFS.Checked = True Then
                If pclsAutomationCOA.gf_ExcelConnection(objDefaultLoc, _
                strAddXBRLNotesName & "$", objNotesDS, lngNotesLastRowNo, "J") = True Then
                    If gf_ValidateExcelColumnName(objNotesDS) = False Then
                        gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        ProgressBar.Value = 0
                        blnOpen = False
                        Exit Function
                    End If
                Else
                    ProgressBar.Value = 0
                    blnOpen = False
                    Exit Function
                End If
            End If

            '**Progress Bar
            ProgressBar.Increment(2)
            System.Windows.Forms.Application.DoEvents()

            '**Not allow blank Excel
            Dim lngCuNonCuRow, lngFunctionRow, lngNatureRow, lngOtherIncomeRow, lngSOCIRow, lngCFRow, lngSOCIERow, lngNotesRow As Integer
            lngCuNonCuRow = 0
            lngOtherIncomeRow = 0
            lngFunctionRow = 0
            lngNatureRow = 0
            lngSOCIRow = 0
            lngCFRow = 0
            lngSOCIERow = 0
            lngNotesRow = 0
            With objCurrentNonCurrentDS
                ' Tables.Count guards the DataSets of unticked statements, which were never loaded
                ' and hold no table, so their count stays 0.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        lngCuNonCuRow = .Rows.Count
                    End With
                End If
            End With
            With objOtherIncomeDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        lngOtherIncomeRow = .Rows.Count
                    End With
                End If
            End With
            With objFunctionDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        lngFunctionRow = .Rows.Count
                    End With
                End If
            End With
            With objNatureDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        lngNatureRow = .Rows.Count
                    End With
                End If
            End With
            With objOtherIncomeLossDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        lngSOCIRow = .Rows.Count
                    End With
                End If
            End With
            With objCashFlowDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        lngCFRow = .Rows.Count
                    End With
                End If
            End With
            With objSOCIEDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        lngSOCIERow = .Rows.Count
                    End With
                End If
            End With
            With objNotesDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        lngNotesRow = .Rows.Count
                    End With
                End If
            End With
            ' All counts at 0 means nothing usable was loaded, as when no checkbox is ticked.
            ' Passing this gate only proves that one sheet has rows. For example, chkBS with 12
            ' rows and chkCF with 0 rows passes here but stops at the chkCF check below.
            If lngCuNonCuRow = 0 And lngOtherIncomeRow = 0 And _
               lngFunctionRow = 0 And lngNatureRow = 0 And lngSOCIRow = 0 And lngCFRow = 0 And lngSOCIERow = 0 And lngNotesRow = 0 Then
                ' Calls that pass a short key such as "NoData" or "InvalidIncorrectFile" give
                ' False as the last gf_ErrorHandler argument, while calls with full sentences or
                ' ex.Message give True.
                gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                ProgressBar.Value = 0
                blnOpen = False
                Exit Function
            End If

            '****** Mandatory Check Validation Checking (S)
            '**The worksheet of each selected statement must contain data.
            '- Balance sheet: CurrentNonCurrent or OtherIncomeLoss worksheet.
            '- Income statement: Function or Nature worksheet.
            '- SOCI, CashFlow, SOCIE and Notes: their own worksheet.

            If chkBS.Checked = True Then
                If strCurrentNonCurrent = "1" Then
                    ' These counts come from the loaded tables rather than from gf_FindLastRow.
                    ' This catches a selected sheet that passed the last-row check but still
                    ' produced zero rows once read.
                    If lngCuNonCuRow = 0 Then
                        gclsError.gf_ErrorHandler("System detected that there is no data on """ & strAddXBRLCuNonCuName & """ worksheet. Please define data on it", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        blnOpen = False
                        Call gf_KillExcelProcess(objExcel, objWorkBk)
                        Exit Function
                    End If
                Else
                    If lngOtherIncomeRow = 0 Then
                        gclsError.gf_ErrorHandler("System detected that there is no data on """ & strAddXBRLOLName & """ worksheet. Please define data on it", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        blnOpen = False
                        Call gf_KillExcelProcess(objExcel, objWorkBk)
                        Exit Function
                    End If
                End If
            End If
            If chkIS.Checked = True Then
                If strFunction = "1" Then
                    If lngFunctionRow = 0 Then
                        gclsError.gf_ErrorHandler("System detected that there is no data on """ & strAddXBRLFunctionName & """ worksheet. Please define data on it", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        blnOpen = False
                        Call gf_KillExcelProcess(objExcel, objWorkBk)
                        Exit Function
                    End If
                Else
                    If lngNatureRow = 0 Then
                        gclsError.gf_ErrorHandler("System detected that there is no data on """ & strAddXBRLNatureName & """ worksheet. Please define data on it", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        blnOpen = False
                        Call gf_KillExcelProcess(objExcel, objWorkBk)
                        Exit Function
                    End If
                End If
            End If
            If chkOCI.Checked = True Then
                If lngSOCIRow = 0 Then
                    gclsError.gf_ErrorHandler("System detected that there is no data on """ & strAddXBRLSOCIName & """ worksheet. Please define data on it", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    blnOpen = False
                    Call gf_KillExcelProcess(objExcel, objWorkBk)
                    Exit Function
                End If
            End If
            If chkCF.Checked = True Then
                If lngCFRow = 0 Then
                    gclsError.gf_ErrorHandler("System detected that there is no data on """ & strAddXBRLSOCFName & """ worksheet. Please define data on it", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    blnOpen = False
                    Call gf_KillExcelProcess(objExcel, objWorkBk)
                    Exit Function
                End If
            End If
            If chkSOCIE.Checked = True Then
                If lngSOCIERow = 0 Then
                    gclsError.gf_ErrorHandler("System detected that there is no data on """ & strAddXBRLSOCIEName & """ worksheet. Please define data on it", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    blnOpen = False
                    Call gf_KillExcelProcess(objExcel, objWorkBk)
                    Exit Function
                End If
            End If
            If chkNTFS.Checked = True Then
                If lngNotesRow = 0 Then
                    gclsError.gf_ErrorHandler("System detected that there is no data on """ & strAddXBRLNotesName & """ worksheet. Please define data on it", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    blnOpen = False
                    Call gf_KillExcelProcess(objExcel, objWorkBk)
                    Exit Function
                End If
            End If
            '****** Mandatory Check Validation Checking (E)


            '#### Input Excel Validation (S)
            '** Data Validation (S)
            ProgressBar.Increment(1)
            System.Windows.Forms.Application.DoEvents()
            ' Every ticked sheet is validated before objErrTb is examined, so one run collects the
            ' errors of all selected sheets, each call passing its own worksheet name.
            If chkBS.Checked = True Then
                Call pf_ImportXBRLItemExcelValidation(IIf(strCurrentNonCurrent = "1", objCurrentNonCurrentDS, objOtherIncomeDS), objErrTb, _
                                                      IIf(strCurrentNonCurrent = "1", strAddXBRLCuNonCuName, strAddXBRLOLName))
            End If

            ProgressBar.Increment(4)
            System.Windows.Forms.Application.DoEvents()
            If chkIS.Checked = True Then
                Call pf_ImportXBRLItemExcelValidation(IIf(strFunction = "1", objFunctionDS, objNatureDS), objErrTb, _
                                                      IIf(strFunction = "1", strAddXBRLFunctionName, strAddXBRLNatureName))
            End If

            ProgressBar.Increment(4)
            System.Windows.Forms.Application.DoEvents()
            If chkOCI.Checked = True Then
                Call pf_ImportXBRLItemExcelValidation(objOtherIncomeLossDS, objErrTb, strAddXBRLSOCIName)
            End If

            ProgressBar.Increment(4)
            System.Windows.Forms.Application.DoEvents()
            If chkCF.Checked = True Then
                Call pf_ImportXBRLItemExcelValidation(objCashFlowDS, objErrTb, strAddXBRLSOCFName)
            End If

            ProgressBar.Increment(4)
            System.Windows.Forms.Application.DoEvents()
            If chkSOCIE.Checked = True Then
                Call pf_ImportXBRLItemExcelValidation(objSOCIEDS, objErrTb, strAddXBRLSOCIEName)
            End If

            ProgressBar.Increment(4)
            System.Windows.Forms.Application.DoEvents()
            If chkNTFS.Checked = True Then
                Call pf_ImportXBRLItemExcelValidation(objNotesDS, objErrTb, strAddXBRLNotesName)
            End If

            '- Not allow users to import when template has problem
            ProgressBar.Increment(4)
            System.Windows.Forms.Application.DoEvents()
            ' Any error row stops the import before objXBRLItemDS is built or a transaction is
            ' opened. The rows are written into the strErrorWsNme worksheet of the workbook at
            ' objDefaultLoc, and the message points the user there.
            If objErrTb.Rows.Count > 0 Then
                'Call Export Error WB function
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(objDefaultLoc, objErrTb, strErrorWsNme, strAddXBRLCuNonCuName)

                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                blnOpen = False
                Exit Function
            End If
            '** Data Validation (E)

            ProgressBar.Increment(4)
            System.Windows.Forms.Application.DoEvents()
            '** Data Cleansing
            '[No need Data Cleansing]
            '##### Input Excel Validation (E)



            '********************* Process to table (FinXBRLItemShared) (S)
            objXBRLItemDS = New DataTable
            ' objXBRLItemDS is created fresh and prepared by gf_IntializXBRLItemShared with
            ' cboXBRLSet before any sheet is loaded into it.
            Call gf_IntializXBRLItemShared(objXBRLItemDS, cboXBRLSet)

            ' A non-empty table would have exited above, so this clear only guarantees that the
            ' second gate counts rows added by gf_ValidatedImportXBRLItemExcel alone.
            objErrTb.Rows.Clear()

            'Load All = "1"
            If chkBS.Checked = True Then
                ' Each call passes its statement code as text: "1" to "5", and "6,7" as one
                ' comma-separated string for the notes sheet. All calls share objSectionTb,
                ' objItemTb, objXBRLTb and objXBRLItemDS, so rows from the ticked sheets
                ' accumulate in call order.
                Call gf_ValidatedImportXBRLItemExcel(IIf(strCurrentNonCurrent = "1", objCurrentNonCurrentDS, objOtherIncomeDS), "1", objErrTb, strXBRLSetCodeFilter, objSectionTb, objItemTb, objXBRLTb, objXBRLItemDS, _
                                                     IIf(strCurrentNonCurrent = "1", strAddXBRLCuNonCuName, strAddXBRLOLName))
            End If

            '**Progress Bar
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            'Load All = "2"
            If chkIS.Checked = True Then
                Call gf_ValidatedImportXBRLItemExcel(IIf(strFunction = "1", objFunctionDS, objNatureDS), "2", objErrTb, strXBRLSetCodeFilter, objSectionTb, objItemTb, objXBRLTb, objXBRLItemDS, _
                                                     IIf(strFunction = "1", strAddXBRLFunctionName, strAddXBRLNatureName))
            End If

            '**Progress Bar
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            'Load All = "3"
            If chkOCI.Checked = True Then
                Call gf_ValidatedImportXBRLItemExcel(objOtherIncomeLossDS, "3", objErrTb, strXBRLSetCodeFilter, objSectionTb, objItemTb, objXBRLTb, objXBRLItemDS, strAddXBRLSOCIName)
            End If

            '**Progress Bar
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            'Load All = "4"
            If chkCF.Checked = True Then
                Call gf_ValidatedImportXBRLItemExcel(objCashFlowDS, "4", objErrTb, strXBRLSetCodeFilter, objSectionTb, objItemTb, objXBRLTb, objXBRLItemDS, strAddXBRLSOCFName)
            End If

            '**Progress Bar
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            'Load All = "5"
            If chkSOCIE.Checked = True Then
                Call gf_ValidatedImportXBRLItemExcel(objSOCIEDS, "5", objErrTb, strXBRLSetCodeFilter, objSectionTb, objItemTb, objXBRLTb, objXBRLItemDS, strAddXBRLSOCIEName)
            End If

            '**Progress Bar
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            'Load All = "6" OR "7"
            If chkNTFS.Checked = True Then
                Call gf_ValidatedImportXBRLItemExcel(objNotesDS, "6,7", objErrTb, strXBRLSetCodeFilter, objSectionTb, objItemTb, objXBRLTb, objXBRLItemDS, strAddXBRLNotesName)
            End If

            '**Progress Bar
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()
            ' This is the second gate. Errors found while loading rows are exported the same way,
            ' and the import stops before gf_BeginTrans is reached.
            If objErrTb.Rows.Count > 0 Then
                'Call Export Error WB function
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(objDefaultLoc, objErrTb, strErrorWsNme, strAddXBRLCuNonCuName)

                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                blnOpen = False
                Exit Function
            End If

            '- Begin transaction
            '**Progress Bar
            ProgressBar.Increment(4)
            System.Windows.Forms.Application.DoEvents()
            ' The transaction opens only after both validation gates. Each explicit exit after
            ' this point calls gf_RollbackTrans, and only the path that reaches gf_CommitTrans
            ' keeps the writes.
            gf_BeginTrans()


            ' The audit entry records sFormName, the workbook path and the action "Import". It is
            ' written first inside the transaction, so if it fails, no section or item save has
            ' been attempted.
            If gf_AuditTrialInsert(sFormName, objDefaultLoc, "", "", "", "", "", "", "", "", "", "", "", "", "Import", True, "") = False Then
                gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_RollbackTrans()
                blnOpen = False
                Exit Function
            End If

            '1. FinXBRLCodeMapping
            If gf_SaveXBRLSection(objItemTb, strXBRLSetCodeFilter, cboXBRLSet, objXBRLTb, objSectionTb) = False Then
                ' gf_SaveXBRLSection runs before gf_SaveXBRLItem, using the set code, cboXBRLSet
                ' and the three tables built above. A False return rolls back without a message
                ' from this method.
                ProgressBar.Value = 0
                gf_RollbackTrans()
                blnOpen = False
                Exit Function
            End If

            '2. FinXBRLItemShared Tbl in database
            ProgressBar.Increment(7)
            System.Windows.Forms.Application.DoEvents()
            ' The item save runs second in the same transaction and is given objSectionTb and
            ' cboXBRLSet; a False return also rolls back.
            If gf_SaveXBRLItem(objSectionTb, cboXBRLSet) = False Then
                ProgressBar.Value = 0
                gf_RollbackTrans()
                blnOpen = False
                Exit Function
            End If

            '###################  Process \ Save Data (E)
            '**Commit trans
            gf_CommitTrans()
            ' The bar is set directly because the fixed increments stop at 92; 100 appears only
            ' after a commit.
            ProgressBar.Value = 100

            '**Completed Progress Bar
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception
            ' Any exception during the import shows its message and shuts the Excel instance down.
            ' blnOpen becomes False, so the final Return reports failure.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            Call gf_KillExcelProcess(objExcel, objWorkBk)
            blnOpen = False
        End Try

        ' This line is reached either after the commit with blnOpen still True, or after the Catch
        ' with False.
        Return blnOpen
    End Function


End Class
