' Imports notes data from the Excel workbooks listed in a grid, one ticked row at a time, and
' shows each row's outcome in its Status and Progress cells. For each row a transaction is begun,
' the workbook is opened through Excel interop, unlocked if its structure is protected, its sheet
' names are read, and any earlier error worksheet is deleted and the file saved. Excel is then
' closed, and each matching sheet is handed by name and file path to gf_ExcelConnection. The row's
' transaction is then committed or rolled back as a whole, and any collected errors are written
' back to the workbook by gf_ExportErrorWorkSheet. dtErrorHeader, liWorksheet, listNotesCode and
' sheetIndex are shared by every row and are cleared once each row is done.
Imports DrateTix
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection


Imports System.Data.SqlClient
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Data.OleDb
Imports System.IO

Partial Public Class clsW_BatchNTFS_Tranx : Inherits clsData
#Region "Property Variable"
#End Region

#Region "Import Function"
    ''' <summary>
    ''' Returns True whenever the row loop runs to its end, even if single rows failed, because each
    ''' row has its own error handler. It returns False when the template plan is empty or when an
    ''' error escapes outside the row loop. The grid, look-ups and check boxes are passed on to the
    ''' helpers and are read by them.
    ''' </summary>
    Public Function gf_ImportFromExcel(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef strImportLocation As String, ByRef cboTemplate As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp _
                                       , ByRef chkAllTemplate As CheckBox, ByRef chkProtected As CheckBox, ByRef cboPassword As FMerge_LookUp, ByRef chkTemplatePlan As CheckBox _
                                       , ByRef sFormName As String, ByRef chkValidatedTemplate As CheckBox) As Boolean
        Try
            Dim dstTranx As New DataSet
            Dim j, intNotesCode As Integer
            Dim strSourceFileName, strEntityCode, strErrorMsg As String
            Dim strNotesTemplate As String
            Dim dAverageRate, dClosingRate As Decimal
            Dim blnTemplatePlan, blnChk As Boolean
            Dim dtErrorHeader As DataTable
            Dim blnImportGridView As Boolean
            Dim blnChkImport As Boolean
            Dim intPrev_Year_Period As Integer
            Dim PreviousClosingRate As Decimal
            Dim blnProtectStructure As Boolean
            Dim liWorksheet As ArrayList
            Dim mblnErrorGridView As Boolean
            Dim mblnGridView As Boolean
            Dim listNotesCode As ArrayList
            Dim sheetIndex As ArrayList
            Dim tempDecimalValue As Integer
            Dim decProgress As Object
            Dim FSDT As FileStream
            Dim exlApp As Excel.Application
            Dim exlWorkBook As Excel.Workbook
            Dim row As Integer
            Dim exlWorkSheet, sheet As Excel.Worksheet
            Dim intSheet As Integer
            Dim intErrorCount As Integer
            Dim ErrorMsg As String
            Dim strPassword As String
            Dim lblnBoolean As Boolean
            Dim blnTransOpen As Boolean

            ErrorMsg = ""
            strNotesTemplate = ""
            strPassword = ""
            blnChk = True
            blnImportGridView = True
            blnProtectStructure = False
            listNotesCode = New ArrayList
            sheetIndex = New ArrayList
            liWorksheet = New ArrayList

            dtErrorHeader = New DataTable
            mblnErrorGridView = False
            mblnGridView = True
            lblnBoolean = True

            strNotesTemplate = cboTemplate.Text

            'Columns to store runtime data
            With dtErrorHeader
                ' Every column is a string. Rows are added by gf_ExcelConnection for each sheet of
                ' the current file, and the table is handed to gf_ExportErrorWorkSheet to build
                ' the error sheet.
                .Columns.Add("ColumnIndex", Type.GetType("System.String"))
                .Columns.Add("RowCode", Type.GetType("System.String"))
                .Columns.Add("OriWorksheet", Type.GetType("System.String"))
                .Columns.Add("ErrorMsg", Type.GetType("System.String"))
            End With

            Dim SFD As New SaveFileDialog


            'retrieve template plan
            blnTemplatePlan = gf_RetrieveTemplatePlanFinNote(dstTranx, chkTemplatePlan, chkAllTemplate, cboTemplate)

            ' An empty template plan stops the whole import before any row is touched. Here j is
            ' still 0, so the message lands on the grid's first row. Exit Try skips the assignment
            ' of True, so the function returns False.
            If dstTranx.Tables.Count > 0 Then
                If dstTranx.Tables(0).Rows.Count = 0 Then
                    ErrorMsg = "Error - The template plan is empty, please define the template in template plan setup"
                    pclsW_BatchNotesToAccount.gf_ExcelTemplateValidate(dgvDetail, j, 6, ErrorMsg)
                    Exit Try
                End If
            End If

            ' Clears the status text, progress and colour of every row, not just the ticked ones,
            ' so results from an earlier run do not linger.
            If dgvDetail.Rows.Count > 0 Then
                For j = 0 To dgvDetail.Rows.Count - 1
                    dgvDetail.Rows(j).Cells("Status").Value = ""
                    dgvDetail.Rows(j).Cells("Progress").Value = 0
                    dgvDetail.Rows(j).Cells("Status").Style.BackColor = Color.White
                Next
                'For Loop to process each selected row
                For i As Integer = 0 To dgvDetail.Rows.Count - 1
                    Try
                        If dgvDetail.Rows(i).Cells("Select").Value = True Then
                            dgvDetail.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(i)
                            ' Each selected row has its own transaction. blnTransOpen tells the
                            ' row's Catch block whether a rollback is still owed.
                            gf_BeginTrans()
                            blnTransOpen = True
                            ' Reset so that the Catch block only closes an Excel instance opened
                            ' for this row.
                            exlApp = Nothing
                            intErrorCount = 0
                            blnChkImport = True
                            blnImportGridView = True
                            mblnGridView = True
                            lblnBoolean = True
                            strSourceFileName = dgvDetail.Rows(i).Cells("FileName").Value
                            strEntityCode = dgvDetail.Rows(i).Cells("Fin_Entity_Main_Code").Value
                            dClosingRate = dgvDetail.Rows(i).Cells("ClosingRate").Value
                            dAverageRate = dgvDetail.Rows(i).Cells("AverageRate").Value
                            strErrorMsg = dgvDetail.Rows(i).Cells("Description").Value
                            ' The previous period comes from cboPeriod alone. The previous closing
                            ' rate is then looked up for this row's entity in that period.
                            intPrev_Year_Period = pclsW_BatchNotesToAccount.gf_RetrievePrevPeriod(cboPeriod)
                            PreviousClosingRate = pclsW_BatchNotesToAccount.gf_RetrievePrevClosingRate(dgvDetail, strEntityCode, intPrev_Year_Period)

                            'getting the notes template code
                            intNotesCode = 0
                            ' Every plan row is scanned with no early exit. If two rows share the
                            ' description, the last one wins. If none match, intNotesCode stays 0.
                            For index As Integer = 0 To dstTranx.Tables(0).Rows.Count - 1
                                If strNotesTemplate = dstTranx.Tables(0).Rows(index).Item("Notes_Main_Description") Then
                                    intNotesCode = dstTranx.Tables(0).Rows(index).Item("Fin_Notes_Code")
                                End If
                            Next

                            dgvDetail.Rows(i).Cells("Status").Value = "Processing..."
                            ' Progress rises in steps of 25: after this start, after Excel is
                            ' closed, after the sheets are imported, and before completion.
                            ' Application.DoEvents lets the grid repaint during the long loop.
                            dgvDetail.Rows(i).Cells("Progress").Value += 25
                            Application.DoEvents()

                            Dim index2 As Integer = 0
                            ' ".xls" is searched for anywhere in the name, ignoring case. So
                            ' "Notes" becomes "Notes.xls", while "Notes.XLSX" is left as it is.
                            index2 = strSourceFileName.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
                            If index2 = -1 Then
                                strSourceFileName = strSourceFileName & ".xls"
                            End If

                            'checking for its existence 
                            If File.Exists(strImportLocation & "\" & strSourceFileName) Then
                                Try
                                    ' The FileStream is opened and closed at once, only as a
                                    ' probe. FileMode.Open with the default read/write access
                                    ' fails if another process holds the file. Any failure in this
                                    ' block, including one from Excel itself, is reported as "File
                                    ' is open".
                                    FSDT = New FileStream(strImportLocation & "\" & strSourceFileName, FileMode.Open)
                                    FSDT.Close()

                                    exlApp = New Excel.ApplicationClass
                                    ' IgnoreRemoteRequests makes this hidden instance ignore
                                    ' remote DDE requests, so other programs do not open their
                                    ' files in it.
                                    exlApp.IgnoreRemoteRequests = True

                                    exlWorkBook = exlApp.Workbooks.Open(strImportLocation & "\" & strSourceFileName)

                                Catch ex As Exception
                                    If exlApp IsNot Nothing Then
                                        exlApp.Quit()
                                        exlApp = Nothing
                                    End If
                                    ErrorMsg = "Error - File is open. Please close it."
                                    pclsW_BatchNotesToAccount.gf_ExcelTemplateValidate(dgvDetail, i, 6, ErrorMsg)
                                    blnChkImport = False
                                End Try
                            Else
                                '1. Check whether excel file exists 
                                blnChk = pclsW_BatchNotesToAccount.gf_ExcelTemplateValidate(dgvDetail, i, 5, "")
                                blnChkImport = False
                            End If

                            If blnChkImport = True Then
                                ' A workbook with a protected structure must be unlocked before
                                ' its sheets can be deleted. blnProtectStructure and strPassword
                                ' are handed to gf_UnlockWorkbook and are later used to re-protect
                                ' the workbook and to export the error sheet.
                                If exlWorkBook.ProtectStructure = True Then
                                    blnChkImport = pclsW_BatchNotesToAccount.gf_UnlockWorkbook(exlWorkBook, exlApp, dgvDetail, i, cboPassword, blnProtectStructure, chkProtected, strImportLocation, strSourceFileName, strPassword)
                                End If
                            End If

                            If blnChkImport = True Then
                                intSheet = 0
                                ' listing all the sheets into an array list
                                For Each sheet In exlWorkBook.Worksheets
                                    liWorksheet.Add(sheet.Name)
                                    intSheet += 1
                                Next

                                For row = 0 To liWorksheet.Count - 1
                                    ' An error sheet left by an earlier import is removed so that
                                    ' a fresh one can be written. DisplayAlerts is turned off
                                    ' around Delete so Excel does not ask for confirmation. It is
                                    ' turned off again before saving so that overwriting the same
                                    ' path does not prompt either.
                                    If liWorksheet(row) = strErrorWsNme Then
                                        ' delete the existing sheets
                                        exlWorkSheet = exlWorkBook.Sheets(strErrorWsNme)
                                        exlApp.DisplayAlerts = False
                                        exlWorkSheet.Delete()
                                        exlApp.DisplayAlerts = True
                                        SFD.CheckFileExists = True

                                        exlApp.DisplayAlerts = False

                                        ' The structure was unlocked above, so it is protected
                                        ' again with the same password before the file is saved.
                                        If blnProtectStructure = True Then
                                            exlWorkBook.Protect(strPassword)
                                        End If
                                        Try
                                            ' A path containing "http" means the workbook was
                                            ' opened from a web location. That file is saved back
                                            ' in place, while a local file is saved over its
                                            ' import path.
                                            If Not exlWorkBook.Path.Contains("http") Then
                                                exlWorkBook.SaveAs(strImportLocation & "\" & strSourceFileName, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Excel.XlSaveAsAccessMode.xlNoChange, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing)
                                            Else

                                                exlWorkBook.Save()

                                            End If
                                        Catch excepti As Exception
                                            ' A failed save closes Excel and rethrows the error.
                                            ' The row's Catch block then rolls back the
                                            ' transaction and shows the message.
                                            gf_KillExcelProcess(exlApp, exlWorkBook)
                                            exlApp = Nothing
                                            Throw
                                        End Try
                                    End If
                                Next

                                'kill the process
                                exlApp.DisplayAlerts = False
                                ' Excel is closed here, after the sheet names are read. Everything
                                ' after this point works only from the names, the file path and
                                ' the grid values.
                                gf_KillExcelProcess(exlApp, exlWorkBook)
                                exlApp = Nothing

                                dgvDetail.Rows(i).Cells("Status").Value = "Processing..."
                                dgvDetail.Rows(i).Cells("Progress").Value += 25
                                Application.DoEvents()
                                'loop until there is no more templates to differentiate
                                If blnTemplatePlan = True Then
                                    intSheet = 0
                                    decProgress = 0
                                    intErrorCount = 0

                                    blnChk = pclsW_BatchNotesToAccount.gf_ChkTemplate(dstTranx, liWorksheet, blnTemplatePlan, strNotesTemplate)
                                    If blnChk = True Then
                                        ' Builds two parallel lists. listNotesCode holds the
                                        ' matching sheet names, and sheetIndex holds each one's
                                        ' Fin_Notes_Code at the same position. The order follows
                                        ' the plan rows, and a sheet matched by two plan rows is
                                        ' listed twice.
                                        For j = 0 To dstTranx.Tables(0).Rows.Count - 1
                                            For row = 0 To liWorksheet.Count - 1
                                                If dstTranx.Tables(0).Rows(j).Item("Notes_Main_Description") = liWorksheet(row) Then
                                                    listNotesCode.Add(liWorksheet(row))
                                                    intSheet += 1

                                                    sheetIndex.Add(dstTranx.Tables(0).Rows(j).Item("Fin_Notes_Code"))
                                                    decProgress += 1
                                                End If
                                            Next
                                        Next
                                        For j = 0 To listNotesCode.Count - 1
                                            ' Splits the 25-point step across the sheets. With 3
                                            ' sheets, 25/3 = 8.33 and CInt gives 8, for 24 in
                                            ' total. With 2 sheets, 12.5 rounds to even, giving 12
                                            ' each. This line is only reached when at least one
                                            ' sheet matched, so it never divides by zero.
                                            tempDecimalValue = CInt(25 / sheetIndex.Count)
                                            mblnErrorGridView = False

                                            ' blnChk does not change inside this loop, so every
                                            ' listed sheet is passed to gf_ExcelConnection.
                                            If blnChk = True Then
                                                lblnBoolean = gf_ExcelConnection(listNotesCode(j), dgvDetail, sheetIndex(j), dAverageRate, dClosingRate, PreviousClosingRate, liWorksheet, i, cboPeriod, chkAllTemplate, strSourceFileName, strImportLocation, strEntityCode, sFormName, chkValidatedTemplate, dtErrorHeader, mblnErrorGridView, mblnGridView)
                                            End If

                                            ' A sheet marks the whole file as failed either by
                                            ' raising mblnErrorGridView or by returning False. The
                                            ' remaining sheets are still processed, so all errors
                                            ' are gathered before the decision.
                                            If mblnErrorGridView = True Then
                                                blnImportGridView = False
                                            End If
                                            If lblnBoolean = False Then
                                                blnImportGridView = False
                                            End If

                                            dgvDetail.Rows(i).Cells("Status").Value = "Processing..."
                                            dgvDetail.Rows(i).Cells("Progress").Value += tempDecimalValue
                                            Application.DoEvents()
                                        Next

                                        If blnImportGridView = False Then
                                            blnChk = False
                                        End If


                                        ' The file is all or nothing: one failing sheet rolls back
                                        ' the rows written for every sheet of this file.
                                        If blnImportGridView = False Then
                                            gf_RollbackTrans()
                                            ErrorMsg = "Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information"
                                        Else
                                            gf_CommitTrans()
                                        End If

                                    Else
                                        ' gf_ChkTemplate rejected the workbook's sheet list, so
                                        ' nothing is imported and the row shows the reason with
                                        ' check code 6.
                                        gf_RollbackTrans()
                                        ErrorMsg = "Error - Invalid file selected or there worksheet is missing, please check on the worksheet name and exclude template setup"
                                        blnChk = pclsW_BatchNotesToAccount.gf_ExcelTemplateValidate(dgvDetail, i, 6, ErrorMsg)
                                    End If

                                Else
                                    ' Here gf_ChkTemplate gets the "all templates" check box where
                                    ' the plan branch passes True.
                                    blnChk = pclsW_BatchNotesToAccount.gf_ChkTemplate(dstTranx, liWorksheet, chkAllTemplate.Checked, strNotesTemplate)

                                    ' Starts this file's error list empty before the single
                                    ' template is imported.
                                    dtErrorHeader.Rows.Clear()
                                    If blnChk = True Then
                                        ' The second branch runs only when the workbook has
                                        ' exactly 7 sheets. Both branches look for a sheet named
                                        ' exactly as the chosen template and import it with
                                        ' intNotesCode. They differ only in the check code used
                                        ' when no sheet matches (4 or 3) and in the extra 25-point
                                        ' step after a success.
                                        If Not liWorksheet.Count / 7 = 1 Then
                                            For j = 0 To liWorksheet.Count - 1
                                                If liWorksheet(j) = strNotesTemplate Then
                                                    mblnErrorGridView = False
                                                    'check for notes template that do not follow the format
                                                    blnChk = gf_ExcelConnection(strNotesTemplate, dgvDetail, intNotesCode, dAverageRate, dClosingRate, PreviousClosingRate, liWorksheet, i, cboPeriod, chkAllTemplate, strSourceFileName, strImportLocation, strEntityCode, sFormName, chkValidatedTemplate, dtErrorHeader, mblnErrorGridView, mblnGridView)
                                                    ' intErrorCount counts the sheets passed over before
                                                    ' a match and goes back to 0 on a match. A nonzero
                                                    ' value after the loop means no sheet carries the
                                                    ' template name. With no sheets at all, the loop
                                                    ' does not run, the count stays 0 and no message is
                                                    ' raised.
                                                    intErrorCount = 0
                                                    Exit For
                                                End If
                                                intErrorCount += 1
                                            Next
                                            If Not intErrorCount = 0 Then
                                                blnChk = pclsW_BatchNotesToAccount.gf_ExcelTemplateValidate(dgvDetail, i, 4, "")
                                            End If
                                        Else
                                            For j = 0 To liWorksheet.Count - 1
                                                If liWorksheet(j) = strNotesTemplate Then
                                                    mblnErrorGridView = False
                                                    blnChk = gf_ExcelConnection(strNotesTemplate, dgvDetail, intNotesCode, dAverageRate, dClosingRate, PreviousClosingRate, liWorksheet, i, cboPeriod, chkAllTemplate, strSourceFileName, strImportLocation, strEntityCode, sFormName, chkValidatedTemplate, dtErrorHeader, mblnErrorGridView, mblnGridView)
                                                    intErrorCount = 0
                                                    Exit For
                                                End If
                                                intErrorCount += 1
                                            Next
                                            If Not intErrorCount = 0 Then
                                                blnChk = pclsW_BatchNotesToAccount.gf_ExcelTemplateValidate(dgvDetail, i, 3, "")
                                            End If

                                            If blnChk = True Then
                                                dgvDetail.Rows(i).Cells("Status").Value = "Processing..."
                                                dgvDetail.Rows(i).Cells("Progress").Value += 25
                                                Application.DoEvents()
                                            End If
                                        End If

                                        ' blnChk holds either gf_ExcelConnection's result or the
                                        ' return of the not-found check. Whichever one is False
                                        ' rolls back this file's work.
                                        If blnChk = False Then
                                            gf_RollbackTrans()
                                            ErrorMsg = "Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information"
                                        Else
                                            gf_CommitTrans()
                                        End If
                                    Else
                                        gf_RollbackTrans()
                                        ErrorMsg = "Error - Invalid file selected or worksheet is missing"
                                        blnChk = pclsW_BatchNotesToAccount.gf_ExcelTemplateValidate(dgvDetail, i, 6, ErrorMsg)
                                    End If

                                End If
                                ' Every path through the two modes above has committed or rolled
                                ' back by now, so the transaction is marked closed before the
                                ' error sheet is written.
                                blnTransOpen = False

                                'Export Error Worksheet
                                If dtErrorHeader.Rows.Count > 0 Then

                                    ' The error sheet is written after Excel was closed and the
                                    ' transaction ended. The protection flag and password are
                                    ' passed so that a protected workbook can be written and
                                    ' locked again.
                                    gf_ExportErrorWorkSheet(strImportLocation & "\" & strSourceFileName, _
                                                            blnProtectStructure, strPassword, _
                                                            dtErrorHeader, _
                                                            strErrorWsNme)

                                    blnChk = pclsW_BatchNotesToAccount.gf_ExcelTemplateValidate(dgvDetail, i, 6, ErrorMsg)

                                End If

                                ' The last 25-point step, taken only when the row is still
                                ' considered successful.
                                If blnChk = True Then
                                    dgvDetail.Rows(i).Cells("Status").Value = "Processing..."
                                    dgvDetail.Rows(i).Cells("Progress").Value += 25
                                    Application.DoEvents()
                                End If

                                If blnChk = True Then
                                    ' A row is marked Completed only if its status still reads
                                    ' "Processing...". If a helper wrote other text, that text is
                                    ' kept and the row is tinted yellow instead.
                                    If dgvDetail.Rows(i).Cells("Status").Value = "Processing..." Then

                                        dgvDetail.Rows(i).Cells("Status").Value = "Completed"
                                        dgvDetail.Rows(i).Cells("Status").Style.BackColor = Color.LimeGreen
                                        dgvDetail.Rows(i).Cells("Progress").Value = 100
                                    Else

                                        dgvDetail.Rows(i).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                                    End If
                                End If

                            Else
                                ' Reached when the file was missing, could not be opened or could
                                ' not be unlocked. The transaction begun for the row is rolled
                                ' back.
                                gf_RollbackTrans()
                                blnTransOpen = False
                            End If
                            ' These lists and the table are shared by all rows, so they are
                            ' emptied before the next row. The Catch block does the same on
                            ' failure.
                            liWorksheet.Clear()
                            listNotesCode.Clear()
                            sheetIndex.Clear()
                            dtErrorHeader.Rows.Clear()
                        End If
                    Catch ex As Exception
                        ' Any exception for a row is shown with its message, the row's work is
                        ' rolled back and Excel closed, and the loop carries on with the next row.
                        If blnTransOpen Then
                            gf_RollbackTrans()
                            blnTransOpen = False
                        End If
                        ' exlApp is set only while Excel is open for this row. This closes an
                        ' instance left behind by an error raised before Excel was shut.
                        If exlApp IsNot Nothing Then
                            gf_KillExcelProcess(exlApp, exlWorkBook)
                            exlApp = Nothing
                        End If
                        liWorksheet.Clear()
                        listNotesCode.Clear()
                        sheetIndex.Clear()
                        dtErrorHeader.Rows.Clear()
                        dgvDetail.Rows(i).Cells("Status").Value = "Error - " & ex.Message
                        dgvDetail.Rows(i).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    End Try
                Next

            End If
            ' Reached after every row was tried, whatever the outcome of each row.
            gf_ImportFromExcel = True
        Catch ex As Exception
            gf_ImportFromExcel = False
            ' Errors outside the row loop, such as retrieving the template plan or resetting the
            ' grid, are reported through the shared error handler.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#End Region

End Class
