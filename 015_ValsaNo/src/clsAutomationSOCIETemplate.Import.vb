' Reads an Excel workbook of SOCIE template data, checks it in stages and saves it to the
' database, and separately reshapes an exported workbook's sheets. gf_ChangeWorksheetName opens a
' saved .xls file and renames the default sheets to the class's sWs1 to sWs9 names, trimming and
' formatting them before it saves. gf_ImportSOCIETemplate first uses Excel to confirm that five
' named sheets exist and to find their last rows, then closes Excel and reads each sheet by path
' into a DataSet. It then checks column names, then cells, then checks the sheets against the
' template rows, collecting problems in one error table. If any stage fails, the errors are
' written to the strErrorWsNme sheet and the import stops before gf_SaveRecord.
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsCommon
Imports FMergeBusiness.clsData
Imports RalviRel.clsAutomationCOA
Imports DrateTix
Imports ValsaNo.GlobalModule.FormModule
Imports System.Windows.Forms
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Office.Interop


Partial Public Class clsAutomationSOCIETemplate
    Inherits FMergeBusiness.clsData

#Region "Declaration"

#End Region

#Region "Methods / Functions"

    ''' <summary>
    ''' Returns True once all nine sheets are renamed and the workbook is saved, and False after any
    ''' exception. Neither ByRef argument is changed.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        ' Each call starts its own Excel instance, and gf_KillExcelProcess releases it on both the
        ' success path and the failure path.
        Dim m_xlApp As Excel.Application = New Excel.ApplicationClass
        Dim m_xlWb As Excel.Workbook
        Dim m_xlWs As Excel.Worksheet
        Dim m_xlWs1 As Excel.Worksheet
        Dim m_xlWs2 As Excel.Worksheet
        Dim m_xlWs3 As Excel.Worksheet
        Dim m_xlWs4 As Excel.Worksheet
        Dim m_xlWs5 As Excel.Worksheet
        Dim m_xlWs6 As Excel.Worksheet
        Dim m_xlWs7 As Excel.Worksheet
        Dim m_xlWs8 As Excel.Worksheet
        Dim m_xlWs9 As Excel.Worksheet
        Try
            ' The path is folder, backslash, name and ".xls", so folder "Out" and name "R" open
            ' "Out\R.xls".
            m_xlWb = m_xlApp.Workbooks.Open(strExportPath & "\" & strFileName + ".xls")
            ' The sheets are looked up by the default names "Sheet1" to "Sheet9". If any one is
            ' missing, Item throws and the Catch returns False. Sheet1 is the only sheet whose top
            ' row is kept.
            m_xlWs1 = m_xlWb.Sheets.Item("Sheet1")
            With m_xlWs1
                .Name = sWs1
                .Tab.ColorIndex = 6
            End With
            m_xlWs2 = m_xlWb.Sheets.Item("Sheet2")
            With m_xlWs2
                ' Deleting the whole first row moves every row below it up by one, so row 2
                ' becomes row 1 before the sheet is renamed.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = sWs2
            End With
            m_xlWs3 = m_xlWb.Sheets.Item("Sheet3")
            With m_xlWs3
                .Range("A1", "A1").EntireRow.Delete()
                ' The format groups thousands with commas and shows no decimals. For example,
                ' 1234567 shows as 1,234,567, and zero shows as "0" because of the final 0
                ' placeholder.
                .Columns("I").NumberFormat = "###,###,###,###,###,##0"
                .Name = sWs3
                ' Sheets 3, 5, 6 and 7 get a numeric column format and tab colour index 5. Sheet1
                ' gets index 6, and the other sheets keep their tab colour.
                .Tab.ColorIndex = 5
            End With
            m_xlWs4 = m_xlWb.Sheets.Item("Sheet4")
            With m_xlWs4
                .Range("A1", "A1").EntireRow.Delete()
                .Name = sWs4
            End With
            m_xlWs5 = m_xlWb.Sheets.Item("Sheet5")
            With m_xlWs5
                .Range("A1", "A1").EntireRow.Delete()
                .Columns("H").NumberFormat = "###,###,###,###,###,##0"
                .Name = sWs5
                .Tab.ColorIndex = 5
            End With
            m_xlWs6 = m_xlWb.Sheets.Item("Sheet6")
            With m_xlWs6
                .Range("A1", "A1").EntireRow.Delete()
                .Columns("G").NumberFormat = "###,###,###,###,###,##0"
                .Name = sWs6
                .Tab.ColorIndex = 5
            End With
            m_xlWs7 = m_xlWb.Sheets.Item("Sheet7")
            With m_xlWs7
                .Range("A1", "A1").EntireRow.Delete()
                .Columns("K").NumberFormat = "###,###,###,###,###,##0"
                .Name = sWs7
                .Tab.ColorIndex = 5
            End With
            m_xlWs8 = m_xlWb.Sheets.Item("Sheet8")
            With m_xlWs8
                .Range("A1", "A1").EntireRow.Delete()
                .Name = sWs8
            End With
            m_xlWs9 = m_xlWb.Sheets.Item("Sheet9")
            With m_xlWs9
                .Range("A1", "A1").EntireRow.Delete()
                .Name = sWs9
            End With
            ' DisplayGridlines belongs to the window and affects only the active sheet, so each
            ' sheet is activated in turn to turn gridlines on for all of them.
            For Each m_xlWs In m_xlWb.Worksheets
                m_xlWs.Activate()
                m_xlApp.ActiveWindow.DisplayGridlines = True
            Next
            ' Sheet1 is selected last so the workbook is saved with it as the active sheet.
            m_xlWs1.Select()
            ' Alerts are turned off so Save does not stop on an Excel prompt in this instance
            ' nobody sees.
            m_xlApp.DisplayAlerts = False
            m_xlWb.Save()
            gf_KillExcelProcess(m_xlApp, m_xlWb)
            gf_ChangeWorksheetName = True

        Catch ex As Exception
            ' On failure the Excel instance is still released before the error is reported, so no
            ' Excel process is left running.
            gf_ChangeWorksheetName = False
            m_xlApp.DisplayAlerts = False
            gf_KillExcelProcess(m_xlApp, m_xlWb)
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs the full import and returns True only if every stage passes, including the audit entry
    ''' and the database save. Each failure path shows its own message, resets the progress bar and
    ''' leaves through Exit Try, so the method returns False rather than throwing.
    ''' </summary>
    Public Function gf_ImportSOCIETemplate(ByRef cboGroup As FMerge_LookUp, _
                                                    ByRef cboEntity As FMerge_LookUp, _
                                                    ByRef txtDefaultLoc As FMerge_TextBox, _
                                                    ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                                    ByRef ProgressBar As System.Windows.Forms.ProgressBar, _
                                                    ByRef sFormName As String) As Boolean
        Dim bIsValid As Boolean = True
        Dim xlApp As Excel.Application
        Dim xlWb As Excel.Workbook

        Try

            '---for imported---
            Dim strEntityCode As String
            ' True when the code comes from the group lookup, and passed to the template
            ' validation together with the entity code.
            Dim bRetrieveParent As Boolean
            Dim dsImportSOCIETemp As New DataSet ' SOCIE temp
            Dim dsImportSOCI As New DataSet ' SOCIE
            Dim dsImportOCI As New DataSet 'OCI
            Dim dsImportPYAdj As New DataSet 'PY ADJ
            Dim dsImportTransfer As New DataSet
            Dim bIsValidSOCIETemplateName As Boolean = False
            Dim bIsValidOCIName As Boolean = False
            Dim bIsValidSOCIEName As Boolean = False
            Dim bIsValidPYAdjName As Boolean = False
            Dim bIsValidTransferName As Boolean = False
            Dim dtErrorList As New DataTable

            '---for existing entity---
            Dim dtExistSOCIETemp As New DataTable
            Dim dtExistOCI As New DataTable
            Dim dtExistSOCIE As New DataTable
            Dim dtExistPYAdj As New DataTable
            Dim dtExistTransfer As New DataTable

            Dim strErrMsg As String = ""

            Dim intSOCIETempWsLastRowCount As Integer
            Dim intOCIWsLastRowCount As Integer
            Dim intSOCIEWsLastRowCount As Integer
            Dim intPYAdjWsLastRowCount As Integer
            Dim intTransferWsLastRowCount As Integer
            ' Declared as Object, so the later IndexOf call and the "&" are resolved late, at run
            ' time, on the trimmed string.
            Dim sFilePath As Object = txtDefaultLoc.Text.Trim
            Dim bValidSOCIETempWs As Boolean
            Dim bValidOCIWs As Boolean
            Dim bValidSOCIEWs As Boolean
            Dim bValidPYAdjWs As Boolean
            Dim bValidTransferWs As Boolean
            Dim iPos As Integer

            ' The group lookup wins whenever its text is not blank. The entity lookup is used only
            ' when the group lookup is empty.
            If cboGroup.Text.Trim <> "" Then
                strEntityCode = cboGroup.Text("Fin_Entity_Main_Code")
                bRetrieveParent = True
            Else
                strEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
                bRetrieveParent = False
            End If

            ' The increments below add up to exactly 100: 5+5+30 for reading and the first checks,
            ' 5+5+5 between stages, 25 for the cross-sheet checks, then 5 and 15 at the end. A
            ' full successful run therefore fills the bar.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            'Clear up the datatables
            dtErrorList.Rows.Clear()
            ' Rows and columns are cleared so that gf_BuildErrorDatatable defines the error
            ' table's columns from scratch.
            dtErrorList.Columns.Clear()

            Call pclsAutomationCFTemplate.gf_BuildErrorDatatable(dtErrorList)
            ' Defines the five empty tables that the cross-sheet validation fills and
            ' gf_SaveRecord writes.
            gf_BuildImportDataTable(dtExistSOCIETemp, dtExistOCI, dtExistSOCIE, dtExistPYAdj, dtExistTransfer)
            '**********************************************************************************

            iPos = 0
            ' ".xls" is added only when it appears nowhere in the path, ignoring case. "Book"
            ' becomes "Book.xls", while "Book.XLSX" already contains ".xls" and stays as it is.
            iPos = sFilePath.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If iPos = -1 Then
                sFilePath = sFilePath & ".xls"
            End If

            ' The import stops here if the workbook is already open, before any Excel instance is
            ' created.
            If gf_ValidateExcelFileIsOpen(sFilePath, strErrMsg) = False Then
                Call gclsError.gf_ErrorHandler(strErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                bIsValid = False
                Exit Try
            End If

            xlApp = New Excel.ApplicationClass
            ' Makes this hidden instance ignore DDE requests from other applications, so a file
            ' the user opens meanwhile does not land in it.
            xlApp.IgnoreRemoteRequests = True

            'Microsoft Excel
            Dim xlSheet As Excel.Worksheet
            xlWb = xlApp.Workbooks.Open(sFilePath)

            ' Names are compared in lower case. Only the sWs1, sWs3, sWs5, sWs6 and sWs7 sheets
            ' are required, and the other sheet names are not checked here.
            For Each xlSheet In xlWb.Worksheets
                If xlSheet.Name.ToLower = sWs1.ToLower Then
                    bIsValidSOCIETemplateName = True
                End If

                If xlSheet.Name.ToLower = sWs3.ToLower Then
                    bIsValidOCIName = True
                End If

                If xlSheet.Name.ToLower = sWs5.ToLower Then
                    bIsValidSOCIEName = True
                End If

                If xlSheet.Name.ToLower = sWs6.ToLower Then
                    bIsValidPYAdjName = True
                End If

                If xlSheet.Name.ToLower = sWs7.ToLower Then
                    bIsValidTransferName = True
                End If
            Next

            ' Each missing sheet gives the same message. Excel is released before Exit Try because
            ' later code will not close it.
            If bIsValidSOCIETemplateName = False Then
                Call gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
                xlApp.DisplayAlerts = False
                Call gf_KillExcelProcess(xlApp, xlWb)
                bIsValid = False
                Exit Try
            End If

            If bIsValidOCIName = False Then
                Call gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
                xlApp.DisplayAlerts = False
                Call gf_KillExcelProcess(xlApp, xlWb)
                bIsValid = False
                Exit Try
            End If

            If bIsValidSOCIEName = False Then
                Call gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
                xlApp.DisplayAlerts = False
                Call gf_KillExcelProcess(xlApp, xlWb)
                bIsValid = False
                Exit Try
            End If

            If bIsValidPYAdjName = False Then
                Call gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
                xlApp.DisplayAlerts = False
                Call gf_KillExcelProcess(xlApp, xlWb)
                bIsValid = False
                Exit Try
            End If

            If bIsValidTransferName = False Then
                Call gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
                xlApp.DisplayAlerts = False
                Call gf_KillExcelProcess(xlApp, xlWb)
                bIsValid = False
                Exit Try
            End If

            ' The last-row counts are taken while the workbook is open in Excel, and each is later
            ' passed to gf_ExcelConnection to limit how much of its sheet is read.
            intSOCIETempWsLastRowCount = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWb, xlSheet, sWs1)
            intOCIWsLastRowCount = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWb, xlSheet, sWs3)
            intSOCIEWsLastRowCount = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWb, xlSheet, sWs5)
            intPYAdjWsLastRowCount = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWb, xlSheet, sWs6)
            intTransferWsLastRowCount = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWb, xlSheet, sWs7)

            ' Called while the workbook is still open, with the same sheet name that later
            ' receives the exported error list.
            Call pclsAutomationCOA.gf_DeleteErrorWs(xlApp, xlWb, xlSheet, sFilePath, strErrorWsNme)

            ' Excel is closed here because every later read works by file path through
            ' gf_ExcelConnection rather than through this instance.
            Call gf_KillExcelProcess(xlApp, xlWb)

            'Increase the progress bar value
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            ' The sheet name gets "$" added as its table name, and each sheet gets its own column
            ' letter (F, I, I, J, M). A failed read resets the bar with no message here, while a
            ' wrong header shows "InvalidIncorrectFile".
            If pclsAutomationCOA.gf_ExcelConnection(sFilePath, sWs1 & "$", dsImportSOCIETemp, intSOCIETempWsLastRowCount, "F") = True Then
                If gf_ValidateExcelSOCIETempColumnName(dsImportSOCIETemp) = False Then 'validate column name
                    Call gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ProgressBar.Value = 0
                    bIsValid = False
                    Exit Try
                End If
            Else
                ProgressBar.Value = 0
                bIsValid = False
                Exit Try
            End If


            If pclsAutomationCOA.gf_ExcelConnection(sFilePath, sWs3 & "$", dsImportOCI, intOCIWsLastRowCount, "I") = True Then
                If gf_ValidateExcelOCIColumnName(dsImportOCI) = False Then 'validate column name
                    Call gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ProgressBar.Value = 0
                    bIsValid = False
                    Exit Try
                End If
            Else
                ProgressBar.Value = 0
                bIsValid = False
                Exit Try
            End If

            ' The sWs5 sheet is read into dsImportSOCI, which is the dataset the SOCIE validations
            ' below use.
            If pclsAutomationCOA.gf_ExcelConnection(sFilePath, sWs5 & "$", dsImportSOCI, intSOCIEWsLastRowCount, "I") = True Then
                If gf_ValidateExcelSOCIEColumnName(dsImportSOCI) = False Then 'validate column name
                    Call gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ProgressBar.Value = 0
                    bIsValid = False
                    Exit Try
                End If
            Else
                ProgressBar.Value = 0
                bIsValid = False
                Exit Try
            End If

            If pclsAutomationCOA.gf_ExcelConnection(sFilePath, sWs6 & "$", dsImportPYAdj, intPYAdjWsLastRowCount, "J") = True Then
                If gf_ValidateExcelPYAdjColumnName(dsImportPYAdj) = False Then  'validate column name
                    Call gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ProgressBar.Value = 0
                    bIsValid = False
                    Exit Try
                End If
            Else
                ProgressBar.Value = 0
                bIsValid = False
                Exit Try
            End If

            If pclsAutomationCOA.gf_ExcelConnection(sFilePath, sWs7 & "$", dsImportTransfer, intTransferWsLastRowCount, "M") = True Then
                If gf_ValidateExcelTransferColumnName(dsImportTransfer) = False Then  'validate column name
                    Call gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ProgressBar.Value = 0
                    bIsValid = False
                    Exit Try
                End If
            Else
                ProgressBar.Value = 0
                bIsValid = False
                Exit Try
            End If

            'validate whether there are records or not
            Dim iCount As Integer = 0

            ' Only the template sheet is checked for rows. The other four sheets may be empty and
            ' still pass this point.
            With dsImportSOCIETemp
                If .Tables.Count > 0 Then
                    iCount = .Tables(0).Rows.Count
                End If

            End With

            If iCount = 0 Then
                Call gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ProgressBar.Value = 0
                bIsValid = False
                Exit Try
            Else
                'Increase the progress bar value
                ProgressBar.Increment(5)
                System.Windows.Forms.Application.DoEvents()
            End If

            'validate excel file
            bValidSOCIETempWs = True
            bValidOCIWs = True
            bValidSOCIEWs = True
            bValidPYAdjWs = True
            bValidTransferWs = True

            ' All five cell validations run even if an earlier one fails, so one error sheet lists
            ' the problems from every sheet.
            bValidSOCIETempWs = pf_ImportSOCIETempExcelValidation(dsImportSOCIETemp, dtErrorList, sWs1)
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            bValidOCIWs = pf_ImportOCIExcelValidation(dsImportOCI, dtErrorList, sWs3)
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            bValidSOCIEWs = pf_ImportSOCIEExcelValidation(dsImportSOCI, dtErrorList, sWs5)
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            bValidPYAdjWs = pf_ImportPYAdjExcelValidation(dsImportPYAdj, dtErrorList, sWs6)
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            bValidTransferWs = pf_ImportTransferExcelValidation(dsImportTransfer, dtErrorList, sWs7)
            ProgressBar.Increment(10)
            System.Windows.Forms.Application.DoEvents()

            If bValidSOCIETempWs = False Or bValidOCIWs = False Or bValidSOCIEWs = False Or bValidPYAdjWs = False Or bValidTransferWs = False Then
                ' The gathered errors are written into the workbook under strErrorWsNme, and the
                ' message tells the user to look at that sheet.
                Call pclsAutomationCFTemplate.gf_ExportErrorWorkSheet(sFilePath, dtErrorList, strErrorWsNme)
                Call gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbNewLine & vbNewLine & "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)

                ProgressBar.Value = 0
                bIsValid = False
                Exit Try
            End If

            'Increase the progress bar value
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            'Empty error datatable
            dtErrorList.Rows.Clear()

            'Validate data and insert, edit or delete into/in/from database
            'Load DataTable
            If gf_ValidatedImportSOCIETempExcel(dsImportSOCIETemp, dtErrorList, dtExistSOCIETemp, sWs1, strEntityCode, bRetrieveParent) = False Then
                Call pclsAutomationCFTemplate.gf_ExportErrorWorkSheet(sFilePath, dtErrorList, strErrorWsNme)

                Call gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbNewLine & vbNewLine & "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)

                ProgressBar.Value = 0
                bIsValid = False
                Exit Try
            End If

            'Increase the progress bar value
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            'Empty error datatable
            dtErrorList.Rows.Clear()

            'Increase the progress bar value
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            'Empty error datatable
            dtErrorList.Rows.Clear()

            ' Flags are reset before the second round, which checks the sheets against the
            ' template rows and fills the other dtExist tables.
            bValidOCIWs = True
            bValidSOCIEWs = True
            bValidPYAdjWs = True
            bValidTransferWs = True

            bValidOCIWs = gf_ValidatedImportOCIExcel(dsImportOCI, dtErrorList, dtExistOCI, dtExistSOCIETemp, sWs3, sWs1)
            'Increase the progress bar value
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            bValidSOCIEWs = gf_ValidatedImportSOCIEExcel(dsImportSOCI, dtErrorList, dtExistSOCIE, dtExistSOCIETemp, sWs5, sWs1)
            'Increase the progress bar value
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            bValidPYAdjWs = gf_ValidatedImportPYAdjExcel(dsImportPYAdj, dtErrorList, dtExistPYAdj, dtExistSOCIETemp, sWs6, sWs1)
            'Increase the progress bar value
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            bValidTransferWs = gf_ValidatedImportTransferExcel(dsImportTransfer, dtErrorList, dtExistTransfer, dtExistSOCIETemp, sWs7, sWs1)
            'Increase the progress bar value
            ProgressBar.Increment(10)
            System.Windows.Forms.Application.DoEvents()

            ' The template result is left out here because its failure has already ended the
            ' import above.
            If bValidOCIWs = False Or bValidSOCIEWs = False Or bValidPYAdjWs = False Or bValidTransferWs = False Then
                Call pclsAutomationCFTemplate.gf_ExportErrorWorkSheet(sFilePath, dtErrorList, strErrorWsNme)

                Call gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbNewLine & vbNewLine & "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)

                ProgressBar.Value = 0
                bIsValid = False
                Exit Try
            End If

            'Increase the progress bar value
            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            ' The audit entry is written after every check has passed and before anything is
            ' saved. A failure here stops the import before gf_SaveRecord runs.
            If gf_AuditTrialInsert(sFormName, sFilePath, "", "", "", "", "", cboGroup.Text.Trim, cboEntity.Text.Trim, "", "", "", "", "", "Import", False, "") = False Then
                Call gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                bIsValid = False
                Exit Try
            End If

            'Begin: Update the database
            strErrMsg = ""
            ' Saves all five filled tables together. If it fails with an empty message, a general
            ' import message is shown instead.
            If gf_SaveRecord(dtExistSOCIETemp, dtExistOCI, dtExistSOCIE, dtExistPYAdj, dtExistTransfer, cboGroup, cboEntity, strErrMsg) = False Then
                If strErrMsg = "" Then strErrMsg = "An error occurs while import the SOCIE template transaction"
                Call gclsError.gf_ErrorHandler(strErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                bIsValid = False
                Exit Try
            End If
            'End: Update the database

            'Increase the progress bar value
            ProgressBar.Increment(15)
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            ' xlApp is still Nothing when the exception comes before Excel starts, so the release
            ' is skipped in that case.
            If xlApp IsNot Nothing Then Call gf_KillExcelProcess(xlApp, xlWb)
            Call gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            bIsValid = False
        End Try

        ' True only when execution reaches the end of the Try block without passing a failure
        ' branch or the Catch.
        Return bIsValid
    End Function

#End Region

End Class
