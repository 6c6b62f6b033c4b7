' Imports a data extract/export template setup from an Excel workbook of seven required
' worksheets, checks it in stages and saves it to the database in one transaction. The single
' method first uses Excel automation to confirm the sheets exist, find each sheet's last used row
' and remove an old error sheet. It then closes Excel and reads every sheet through OLEDB into its
' own DataSet. Three validation rounds (per-sheet checks, filling the import tables, then
' cross-sheet template checks) share one error table, and any logged error is written back to the
' workbook as an error worksheet, stopping the import before anything is saved. Only when all
' rounds pass and the duplicate check allows it are the audit row and template data written
' between gf_BeginTrans and gf_CommitTrans.
Partial Public Class clsAutomationDEETemptSetup
    Inherits FMergeBusiness.clsData

#Region "WorkSheet Name"


#End Region

#Region "Import DEE Template Setup"
    ''' <summary>
    ''' Returns True only when every stage succeeds and the transaction commits; every failure path
    ''' shows a message or returns early with False. The form's text box supplies the file path, the
    ''' progress bar is driven from 0 to 100, the check box decides whether existing templates may
    ''' be replaced, and sFormName is passed to the audit insert.
    ''' </summary>
    Public Function gf_ImportEEETemptSetup(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                           ByRef ProgressBar As System.Windows.Forms.ProgressBar, ByRef chkAllowReimport As System.Windows.Forms.CheckBox, _
                                           ByRef sFormName As String) As Boolean

        ' The Excel instance is created here, outside the Try block, so it exists even on the
        ' early exits below; each of those exits hands it to gf_KillExcelProcess.
        Dim oExcelApp As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.ApplicationClass
        ' Stays Nothing until the workbook is opened, so the early exit after the open-file check
        ' passes Nothing for the book.
        Dim oExcelBook As Microsoft.Office.Interop.Excel.Workbook
        ' Used as the loop variable over the workbook's sheets; after the loop it still holds the
        ' last sheet visited and is passed on to gf_FindLastRow along with each sheet's name.
        Dim oWorkSheet As Microsoft.Office.Interop.Excel.Worksheet

        ' Defaults to success; failures either assign False or use Return False.
        gf_ImportEEETemptSetup = True

        ' One flag per required worksheet; each is set only if a sheet with a matching name is
        ' found in the workbook.
        Dim blnDEETemptSetupExists As Boolean
        Dim blnDEnEBudgetSetupExists As Boolean
        Dim blnDEnESegmentSetupExists As Boolean
        Dim blnDEnENTFSSetupExists As Boolean
        Dim blnDEnECFSetupExists As Boolean
        Dim blnDEnEInterCoSetupExists As Boolean
        Dim blnDEnEJrSetupExists As Boolean
        ' Collects validation errors from every sheet so the user sees all of them in one error
        ' worksheet rather than one at a time.
        Dim dtErrList As System.Data.DataTable
        ' Main template table plus two sub tables; the later sheets are validated against this
        ' main table.
        Dim dtImportDEETemptSetupMain As DataTable
        Dim dtDEETemptSetupSub1 As DataTable
        Dim dtDEETemptSetupSub2 As DataTable
        Dim dtImportDEEBudgetMain As DataTable
        Dim dtImportDEESegmentMain As DataTable
        Dim dtDEESegmentSub1 As DataTable
        Dim dtDEESegmentSub2 As DataTable
        Dim dtDEESegmentSub3 As DataTable
        Dim dtImportDEENTFSMain As DataTable
        Dim dtImportDEECFMain As DataTable
        Dim dtImportDEEInterCoMain As DataTable
        Dim dtImportDEEJrMain As DataTable

        ' Each DataSet is filled by gf_ExcelConnection with one sheet's rows; only Tables(0) is
        ' read afterwards.
        Dim dsDEETemptSetupExcel As New System.Data.DataSet
        Dim dsDEEBudgetExcel As New System.Data.DataSet
        Dim dsDEESegmentExcel As New System.Data.DataSet
        Dim dsDEENTFSExcel As New System.Data.DataSet
        Dim dsDEECFExcel As New System.Data.DataSet
        Dim dsDEEInterCoExcel As New System.Data.DataSet
        Dim dsDEEJrExcel As New System.Data.DataSet

        ' Last used row of each sheet, found while Excel is still open and passed to the OLEDB
        ' read so each range is bounded by it.
        Dim intExcelLastRow_DEETemptSetup As Integer
        Dim intExcelLastRow_DEEBudget As Integer
        Dim intExcelLastRow_DEESegment As Integer
        Dim intExcelLastRow_DEENTFS As Integer
        Dim intExcelLastRow_DEECF As Integer
        Dim intExcelLastRow_DEEInterCo As Integer
        Dim intExcelLastRow_DEEJr As Integer

        Dim strDefaultLoc As String
        Dim strErr As String

        ' Holds the position of ".xls" in the path, or -1 when it is absent.
        Dim intIsExcel As Integer
        Try
            ' These arrays are only used for their Length in the duplicate check near the end.
            Dim drDuplicate() As System.Data.DataRow
            Dim drDuplicate2() As System.Data.DataRow
            Dim drDuplicate3() As System.Data.DataRow
            Dim drDuplicate4() As System.Data.DataRow
            Dim drDuplicate5() As System.Data.DataRow
            Dim drDuplicate6() As System.Data.DataRow
            Dim drDuplicate7() As System.Data.DataRow
            ' Reset progress bar
            ProgressBar.Maximum = 100
            ' Progress starts at 0; the increments below add up to 90 and the last step sets it to
            ' 100.
            ProgressBar.Value = 0

            ' The custom control is cast to a plain TextBox to read its Text; surrounding spaces
            ' are trimmed before the extension check.
            strDefaultLoc = CType(txtDefaultLoc, System.Windows.Forms.TextBox).Text.Trim

            dtErrList = New Data.DataTable
            dtImportDEETemptSetupMain = New Data.DataTable
            dtDEETemptSetupSub1 = New Data.DataTable
            dtDEETemptSetupSub2 = New Data.DataTable
            dtImportDEEBudgetMain = New DataTable
            dtImportDEESegmentMain = New DataTable
            dtDEESegmentSub1 = New DataTable
            dtDEESegmentSub2 = New DataTable
            dtDEESegmentSub3 = New DataTable
            dtImportDEENTFSMain = New DataTable
            dtImportDEECFMain = New DataTable
            dtImportDEEInterCoMain = New DataTable
            dtImportDEEJrMain = New DataTable

            ' Create the error list table
            With dtErrList
                ' All four error columns are strings; the validation methods add rows and
                ' gf_ExportErrorWorkSheet writes them to the error worksheet.
                .Columns.Add("ColumnIndex", Type.GetType("System.String")) ' Column where error found
                .Columns.Add("RowCode", Type.GetType("System.String")) ' "Key" of the Row  where error found
                .Columns.Add("OriWorksheet", Type.GetType("System.String")) ' Worksheet where error found
                .Columns.Add("ErrorMsg", Type.GetType("System.String"))
            End With

            ' Build import data table columns
            gf_BuildImportDataTable(dtImportDEETemptSetupMain, dtDEETemptSetupSub1, dtDEETemptSetupSub2, dtImportDEEBudgetMain, dtImportDEESegmentMain, dtDEESegmentSub1, dtDEESegmentSub2, dtDEESegmentSub3, dtImportDEENTFSMain, dtImportDEECFMain, dtImportDEEInterCoMain, dtImportDEEJrMain)

            ' All seven flags start False so that a sheet counts as present only if the loop below
            ' finds it.
            blnDEETemptSetupExists = False
            blnDEnEBudgetSetupExists = False
            blnDEnESegmentSetupExists = False
            blnDEnENTFSSetupExists = False
            blnDEnECFSetupExists = False
            blnDEnEInterCoSetupExists = False
            blnDEnEJrSetupExists = False

            strErr = ""
            ' Reset before the search; the IndexOf result always replaces this value.
            intIsExcel = 0
            ' IndexOf ignores case and matches ".xls" anywhere in the path. "Setup" becomes
            ' "Setup.xls", while "Setup.xlsx" and "Setup.XLS" are left as is.
            intIsExcel = strDefaultLoc.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)

            ' Only a path with no ".xls" anywhere gets the extension appended.
            If intIsExcel = -1 Then
                strDefaultLoc &= ".xls"
            End If

            ' Runs before the workbook is opened; when the file is already open elsewhere strErr
            ' carries the message and the import stops with Excel closed.
            If gf_ValidateExcelFileIsOpen(strDefaultLoc, strErr) = False Then
                gclsError.gf_ErrorHandler(strErr, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                gf_KillExcelProcess(oExcelApp, oExcelBook)
                gf_ImportEEETemptSetup = False
                Exit Function
            End If

            ' Stops this automation instance from answering requests from other applications while
            ' it holds the workbook.
            oExcelApp.IgnoreRemoteRequests = True
            oExcelBook = oExcelApp.Workbooks.Open(strDefaultLoc)

            For Each oWorkSheet In oExcelBook.Worksheets
                ' Names are compared in lower case, so "BUDGET" and "Budget" match the same
                ' expected sheet name.
                If oWorkSheet.Name.ToLower = strDEETemptSetupWSName.ToLower Then
                    blnDEETemptSetupExists = True
                End If
                If oWorkSheet.Name.ToLower = strDEnEBudgetSetupWSName.ToLower Then
                    blnDEnEBudgetSetupExists = True
                End If
                If oWorkSheet.Name.ToLower = strDEnESegmentSetupWSName.ToLower Then
                    blnDEnESegmentSetupExists = True
                End If
                If oWorkSheet.Name.ToLower = strDEnENTFSSetupWSName.ToLower Then
                    blnDEnENTFSSetupExists = True
                End If
                If oWorkSheet.Name.ToLower = strDEnECFSetupWSName.ToLower Then
                    blnDEnECFSetupExists = True
                End If
                If oWorkSheet.Name.ToLower = strDEnEInterCoSetupWSName.ToLower Then
                    blnDEnEInterCoSetupExists = True
                End If
                If oWorkSheet.Name.ToLower = strDEnEJrSetupWSName.ToLower Then
                    blnDEnEJrSetupExists = True
                End If
            Next

            ' All seven sheets are required; the first missing one, checked in this fixed order,
            ' shows the same generic error, closes Excel and ends the import.
            If blnDEETemptSetupExists = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_KillExcelProcess(oExcelApp, oExcelBook)
                Return False
            End If
            If blnDEnEBudgetSetupExists = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_KillExcelProcess(oExcelApp, oExcelBook)
                Return False
            End If
            If blnDEnESegmentSetupExists = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_KillExcelProcess(oExcelApp, oExcelBook)
                Return False
            End If
            If blnDEnENTFSSetupExists = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_KillExcelProcess(oExcelApp, oExcelBook)
                Return False
            End If
            If blnDEnECFSetupExists = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_KillExcelProcess(oExcelApp, oExcelBook)
                Return False
            End If
            If blnDEnEInterCoSetupExists = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_KillExcelProcess(oExcelApp, oExcelBook)
                Return False
            End If
            If blnDEnEJrSetupExists = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_KillExcelProcess(oExcelApp, oExcelBook)
                Return False
            End If

            ' 4 percent after the sheet-presence check.
            ProgressBar.Increment(4)
            ' Lets the form repaint the progress bar during this long synchronous run; it also
            ' handles other pending UI messages at these points.
            Application.DoEvents()

            ' Get last row with value
            intExcelLastRow_DEETemptSetup = pclsAutomationCOA.gf_FindLastRow(oExcelApp, oExcelBook, oWorkSheet, strDEETemptSetupWSName)
            intExcelLastRow_DEEBudget = pclsAutomationCOA.gf_FindLastRow(oExcelApp, oExcelBook, oWorkSheet, strDEnEBudgetSetupWSName)
            intExcelLastRow_DEESegment = pclsAutomationCOA.gf_FindLastRow(oExcelApp, oExcelBook, oWorkSheet, strDEnESegmentSetupWSName)
            intExcelLastRow_DEENTFS = pclsAutomationCOA.gf_FindLastRow(oExcelApp, oExcelBook, oWorkSheet, strDEnENTFSSetupWSName)
            intExcelLastRow_DEECF = pclsAutomationCOA.gf_FindLastRow(oExcelApp, oExcelBook, oWorkSheet, strDEnECFSetupWSName)
            intExcelLastRow_DEEInterCo = pclsAutomationCOA.gf_FindLastRow(oExcelApp, oExcelBook, oWorkSheet, strDEnEInterCoSetupWSName)
            intExcelLastRow_DEEJr = pclsAutomationCOA.gf_FindLastRow(oExcelApp, oExcelBook, oWorkSheet, strDEnEJrSetupWSName)

            ' clear error worksheet before proceeding further
            pclsAutomationCOA.gf_DeleteErrorWs(oExcelApp, oExcelBook, oWorkSheet, strDefaultLoc, strErrorWsNme)

            ' close excel and open using OLEDB
            gf_KillExcelProcess(oExcelApp, oExcelBook)
            ' Excel has been closed just above, so the later OLEDB reads open the file without the
            ' automation instance holding it; from here on, early exits have no Excel process to
            ' close.
            ProgressBar.Increment(4)
            Application.DoEvents()

            ' Fetch the data from DEE template setup worksheet
            If pclsAutomationCOA.gf_ExcelConnection(strDefaultLoc, _
                                                    strDEETemptSetupWSName & "$", _
                                                    dsDEETemptSetupExcel, _
                                                    intExcelLastRow_DEETemptSetup, "I") = True Then

                ' The header check runs only after a successful read; a failed read returns False
                ' with no message from this method.
                If gf_ValidateExcelDEETempSetupColumnName(dsDEETemptSetupExcel) = False Then

                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    Return False
                End If
            Else
                ' Read failure for the main sheet: progress is reset and the import stops.
                ProgressBar.Value = 0
                Return False
            End If
            ProgressBar.Increment(2)
            Application.DoEvents()

            ' Fetch the data from budget worksheet
            If pclsAutomationCOA.gf_ExcelConnection(strDefaultLoc, _
                                                    strDEnEBudgetSetupWSName & "$", _
                                                    dsDEEBudgetExcel, _
                                                    intExcelLastRow_DEEBudget, "E") = True Then

                ' Same read-then-check-headers pattern as the main sheet, using this sheet's own
                ' header validator.
                If gf_ValidateExcelDEEBudgetColumnName(dsDEEBudgetExcel) = False Then

                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    Return False
                End If
            Else
                ProgressBar.Value = 0
                Return False
            End If
            ProgressBar.Increment(2)
            Application.DoEvents()

            ' Fetch the data from segment worksheet
            If pclsAutomationCOA.gf_ExcelConnection(strDefaultLoc, _
                                                    strDEnESegmentSetupWSName & "$", _
                                                    dsDEESegmentExcel, _
                                                    intExcelLastRow_DEESegment, "E") = True Then

                ' Segment sheet read and header check; a failure resets progress and stops.
                If gf_ValidateExcelDEESegmentColumnName(dsDEESegmentExcel) = False Then

                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    Return False
                End If
            Else
                ProgressBar.Value = 0
                Return False
            End If
            ProgressBar.Increment(2)
            Application.DoEvents()

            ' Fetch the data from NTFS worksheet
            If pclsAutomationCOA.gf_ExcelConnection(strDefaultLoc, _
                                                    strDEnENTFSSetupWSName & "$", _
                                                    dsDEENTFSExcel, _
                                                    intExcelLastRow_DEENTFS, "D") = True Then

                ' NTFS sheet read and header check; the letter argument passed above differs from
                ' the main sheet's.
                If gf_ValidateExcelDEENTFSColumnName(dsDEENTFSExcel) = False Then

                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    Return False
                End If
            Else
                ProgressBar.Value = 0
                Return False
            End If
            ProgressBar.Increment(2)
            Application.DoEvents()

            ' Fetch the data from CF worksheet
            If pclsAutomationCOA.gf_ExcelConnection(strDefaultLoc, _
                                                    strDEnECFSetupWSName & "$", _
                                                    dsDEECFExcel, _
                                                    intExcelLastRow_DEECF, "L") = True Then

                ' CF sheet read and header check.
                If gf_ValidateExcelDEECFColumnName(dsDEECFExcel) = False Then

                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    Return False
                End If
            Else
                ProgressBar.Value = 0
                Return False
            End If
            ProgressBar.Increment(2)
            Application.DoEvents()

            ' Fetch the data from inter company worksheet
            If pclsAutomationCOA.gf_ExcelConnection(strDefaultLoc, _
                                                    strDEnEInterCoSetupWSName & "$", _
                                                    dsDEEInterCoExcel, _
                                                    intExcelLastRow_DEEInterCo, "E") = True Then

                ' Inter company sheet read and header check.
                If gf_ValidateExcelDEEInterCoColumnName(dsDEEInterCoExcel) = False Then

                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    Return False
                End If
            Else
                ProgressBar.Value = 0
                Return False
            End If
            ProgressBar.Increment(1)
            Application.DoEvents()

            ' Fetch the data from journal worksheet
            If pclsAutomationCOA.gf_ExcelConnection(strDefaultLoc, _
                                                    strDEnEJrSetupWSName & "$", _
                                                    dsDEEJrExcel, _
                                                    intExcelLastRow_DEEJr, "E") = True Then

                ' Journal sheet read and header check; after this all seven DataSets are filled.
                If gf_ValidateExcelDEEJrColumnName(dsDEEJrExcel) = False Then

                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    Return False
                End If
            Else
                ProgressBar.Value = 0
                Return False
            End If
            ProgressBar.Increment(1)
            Application.DoEvents()

            ' Counts stay 0 when a DataSet has no table, so an empty or failed read gives zero
            ' rather than an exception.
            Dim RecordCount_DEETemptSetup As Integer = 0
            Dim RecordCount_DEEBudget As Integer = 0
            Dim RecordCount_DEESegment As Integer = 0
            Dim RecordCount_DEENTFS As Integer = 0
            Dim RecordCount_DEECF As Integer = 0
            Dim RecordCount_DEEInterCo As Integer = 0
            Dim RecordCount_DEEJr As Integer = 0

            ' Get the record count from the datasets so that 
            ' we can loop through all records and get the data out
            With dsDEETemptSetupExcel
                ' Only the first table of each DataSet is counted.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        RecordCount_DEETemptSetup = .Rows.Count
                    End With
                End If
            End With
            With dsDEEBudgetExcel
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        RecordCount_DEEBudget = .Rows.Count
                    End With
                End If
            End With
            With dsDEESegmentExcel
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        RecordCount_DEESegment = .Rows.Count
                    End With
                End If
            End With
            With dsDEENTFSExcel
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        RecordCount_DEENTFS = .Rows.Count
                    End With
                End If
            End With
            With dsDEECFExcel
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        RecordCount_DEECF = .Rows.Count
                    End With
                End If
            End With
            With dsDEEInterCoExcel
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        RecordCount_DEEInterCo = .Rows.Count
                    End With
                End If
            End With
            With dsDEEJrExcel
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        RecordCount_DEEJr = .Rows.Count
                    End With
                End If
            End With

            ' Check if the record found in DEE Temp Setup (the main DEE) worksheet.
            If RecordCount_DEETemptSetup = 0 Then
                ' Only the main sheet's count is tested here; the other six counts are not checked
                ' in this method.
                gclsError.gf_ErrorHandler("No data was found in " & strDEETemptSetupWSName & " worksheet", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                Return False
            End If
            ProgressBar.Increment(1)
            Application.DoEvents()

            ' First round: every sheet is validated in turn, even after earlier errors, and all of
            ' them add to the same dtErrList.
            pf_ImportDEETempSetupExcelValidation(dsDEETemptSetupExcel, dtErrList, strDEETemptSetupWSName)
            ProgressBar.Increment(4)
            Application.DoEvents()
            pf_ImportDEEBudgetExcelValidation(dsDEEBudgetExcel, dtErrList, strDEnEBudgetSetupWSName)
            ProgressBar.Increment(4)
            Application.DoEvents()
            pf_ImportDEESegmentExcelValidation(dsDEESegmentExcel, dtErrList, strDEnESegmentSetupWSName)
            ProgressBar.Increment(4)
            Application.DoEvents()
            pf_ImportDEENTFSExcelValidation(dsDEENTFSExcel, dtErrList, strDEnENTFSSetupWSName)
            ProgressBar.Increment(4)
            Application.DoEvents()
            pf_ImportDEECFExcelValidation(dsDEECFExcel, dtErrList, strDEnECFSetupWSName)
            ProgressBar.Increment(4)
            Application.DoEvents()
            pf_ImportDEEInterCoExcelValidation(dsDEEInterCoExcel, dtErrList, strDEnEInterCoSetupWSName)
            ProgressBar.Increment(2)
            Application.DoEvents()
            pf_ImportDEEJrExcelValidation(dsDEEJrExcel, dtErrList, strDEnEJrSetupWSName)
            ProgressBar.Increment(2)
            Application.DoEvents()
            ' Any error from the first round writes the error worksheet into the workbook and
            ' stops before the import tables are filled.
            If dtErrList.Rows.Count > 0 Then
                ' Error found, insert data into error worksheet and error out
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(strDefaultLoc, dtErrList, strErrorWsNme, strDEETemptSetupWSName)

                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                Return False
            End If
            ProgressBar.Increment(1)
            Application.DoEvents()
            ' Emptied so the second round reports only its own errors.
            dtErrList.Rows.Clear()

            ' Validate the data from Excel and insert the valid data into data table
            Dim blnSecondPass As Boolean = gf_ValidatedImportDEETemptSetupExcel(dsDEETemptSetupExcel, dtErrList, strDEETemptSetupWSName, dtImportDEETemptSetupMain, dtDEETemptSetupSub1, dtDEETemptSetupSub2)
            ProgressBar.Increment(6)
            Application.DoEvents()
            ' Uses And, not AndAlso, so every later pass still runs after a failure and the result
            ' is combined; for example, if only the budget pass returns False, blnSecondPass ends
            ' False while the other passes still add their errors.
            blnSecondPass = gf_ValidatedImportDEEBudgetExcel(dsDEEBudgetExcel, dtErrList, strDEnEBudgetSetupWSName, strDEETemptSetupWSName, dtImportDEETemptSetupMain, dtImportDEEBudgetMain) And blnSecondPass
            ProgressBar.Increment(6)
            Application.DoEvents()
            ' Segment rows go into a main table and three sub tables, all checked against the main
            ' template table.
            blnSecondPass = gf_ValidatedImportDEESegmentExcel(dsDEESegmentExcel, dtErrList, strDEnESegmentSetupWSName, strDEETemptSetupWSName, dtImportDEETemptSetupMain, dtImportDEESegmentMain, dtDEESegmentSub1, dtDEESegmentSub2, dtDEESegmentSub3) And blnSecondPass
            ProgressBar.Increment(6)
            Application.DoEvents()
            ' NTFS pass, combined into the running result the same way.
            blnSecondPass = gf_ValidatedImportDEENTFSExcel(dsDEENTFSExcel, dtErrList, strDEnENTFSSetupWSName, strDEETemptSetupWSName, dtImportDEETemptSetupMain, dtImportDEENTFSMain) And blnSecondPass
            ProgressBar.Increment(6)
            Application.DoEvents()
            ' CF pass, combined into the running result the same way.
            blnSecondPass = gf_ValidatedImportDEECFExcel(dsDEECFExcel, dtErrList, strDEnECFSetupWSName, strDEETemptSetupWSName, dtImportDEETemptSetupMain, dtImportDEECFMain) And blnSecondPass
            ProgressBar.Increment(6)
            Application.DoEvents()
            ' Inter company pass, combined into the running result the same way.
            blnSecondPass = gf_ValidatedImportDEEInterCoExcel(dsDEEInterCoExcel, dtErrList, strDEnEInterCoSetupWSName, strDEETemptSetupWSName, dtImportDEETemptSetupMain, dtImportDEEInterCoMain) And blnSecondPass
            ProgressBar.Increment(3)
            Application.DoEvents()
            ' Journal pass; after this blnSecondPass is True only if all seven passes returned
            ' True.
            blnSecondPass = gf_ValidatedImportDEEJrExcel(dsDEEJrExcel, dtErrList, strDEnEJrSetupWSName, strDEETemptSetupWSName, dtImportDEETemptSetupMain, dtImportDEEJrMain) And blnSecondPass
            ProgressBar.Increment(3)
            Application.DoEvents()

            ' Logged errors are reported first, with the error worksheet; the generic failure
            ' below applies only when no rows were logged.
            If dtErrList.Rows.Count > 0 Then
                ' Error found, insert data into error worksheet and error out
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(strDefaultLoc, dtErrList, strErrorWsNme, strDEETemptSetupWSName)

                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                Return False
            End If
            ' A pass stopped by an exception, such as a failed lookup query, logs no row but may
            ' leave its table partly filled, so nothing is written.
            If Not blnSecondPass Then
                ' No worksheet is written here because dtErrList is empty on this path.
                gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                Return False
            End If
            ' Emptied again before the cross-sheet round.
            dtErrList.Rows.Clear()
            ProgressBar.Increment(1)
            Application.DoEvents()

            ' Validate Template number again
            gf_ValidatedImportDEETemptSetupWithSubWs(dtErrList, strDEETemptSetupWSName, dtImportDEETemptSetupMain, strDEnEBudgetSetupWSName, dtImportDEEBudgetMain, strDEnESegmentSetupWSName, dtImportDEESegmentMain, strDEnENTFSSetupWSName, dtImportDEENTFSMain, strDEnECFSetupWSName, dtImportDEECFMain, strDEnEInterCoSetupWSName, dtImportDEEInterCoMain, dtImportDEEJrMain)
            ' Third round checks template numbers across the filled tables; its errors go to the
            ' same error worksheet.
            ProgressBar.Increment(4)
            Application.DoEvents()
            ' Any cross-sheet error stops the import before the duplicate check and before any
            ' database work.
            If dtErrList.Rows.Count > 0 Then
                ' Error found, insert data into error worksheet and error out
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(strDefaultLoc, dtErrList, strErrorWsNme, strDEETemptSetupWSName)

                gclsError.gf_ErrorHandler("Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                Return False
            End If
            ' Cleared after the last validation round, which found no errors on this path.
            dtErrList.Rows.Clear()
            ProgressBar.Increment(1)
            Application.DoEvents()

            ' Skipped when overwriting is allowed; otherwise rows with a non-empty
            ' Fin_DataExtractExport_Tempt_Code in any of the seven tables block the import, and
            ' the message treats them as existing records.
            If chkAllowReimport.Checked = False Then
                Dim iRecordCount As Integer = 0

                ' Counts are summed across all tables; for example 2 main rows and 1 budget row
                ' give 3, and the import stops.
                drDuplicate = dtImportDEETemptSetupMain.Select("Fin_DataExtractExport_Tempt_Code <> ''")
                iRecordCount += drDuplicate.Length

                drDuplicate2 = dtImportDEEBudgetMain.Select("Fin_DataExtractExport_Tempt_Code <> ''")
                iRecordCount += drDuplicate2.Length

                drDuplicate3 = dtImportDEESegmentMain.Select("Fin_DataExtractExport_Tempt_Code <> ''")
                iRecordCount += drDuplicate3.Length

                drDuplicate4 = dtImportDEENTFSMain.Select("Fin_DataExtractExport_Tempt_Code <> ''")
                iRecordCount += drDuplicate4.Length

                drDuplicate5 = dtImportDEECFMain.Select("Fin_DataExtractExport_Tempt_Code <> ''")
                iRecordCount += drDuplicate5.Length

                drDuplicate6 = dtImportDEEInterCoMain.Select("Fin_DataExtractExport_Tempt_Code <> ''")
                iRecordCount += drDuplicate6.Length

                drDuplicate7 = dtImportDEEJrMain.Select("Fin_DataExtractExport_Tempt_Code <> ''")
                iRecordCount += drDuplicate7.Length

                ' A single such row in any table is enough to stop the whole import with nothing
                ' saved.
                If iRecordCount > 0 Then
                    gclsError.gf_ErrorHandler("Transaction exists. No data was imported. " & vbNewLine & "Please tick ""Overwrite existing records"" to replace existing record ", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    Return False
                End If
            End If
            ProgressBar.Increment(1)
            Application.DoEvents()

            ' Insert trial record
            FMergeBusiness.clsConnection.gf_BeginTrans()
            ' Audit Trial Insert
            If gf_AuditTrialInsert(sFormName, strDefaultLoc, "", "", "", "", "", "", "", "", "", "", "", "", "Import", True, "") = False Then
                ' The audit row is written inside the transaction, so a rollback here or after a
                ' failed save removes it too.
                gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Return False
            End If
            ProgressBar.Increment(1)
            Application.DoEvents()

            ' Save the Data Extract Export Main Template
            If gf_SaveDEETemptSetupMain(dtImportDEETemptSetupMain, dtImportDEEBudgetMain, dtImportDEESegmentMain, dtImportDEENTFSMain, dtImportDEECFMain, dtImportDEEInterCoMain, dtImportDEEJrMain) = False Then
                ' A failed save rolls back the audit row and any rows written so far; no message
                ' is shown from this method on this path.
                ProgressBar.Value = 0
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Return False


            End If

            ' Commit happens only after both the audit insert and the save succeed.
            FMergeBusiness.clsConnection.gf_CommitTrans()

            ' Progress has reached 90 from the increments; this sets it to 100.
            ProgressBar.Value = 100
            Application.DoEvents()

        Catch ex As Exception
            ' Any exception in the Try block shows its message, closes Excel and returns False.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            gf_KillExcelProcess(oExcelApp, oExcelBook)
            Return False
        End Try

    End Function
#End Region

End Class
