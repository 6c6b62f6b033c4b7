' Imports one Excel workbook per selected grid row as a set of advanced interco stock
' transactions, and reports progress and outcome in that row's Status, Progress and cell colour.
' The workbook must contain three worksheets: selling, purchase and unrealised profit, whose names
' come from clsTrxAdvIntercoStockSubGroupExport. Excel interop is used only to check that those
' sheets exist, find their last rows and remove the error worksheet, and it is shut down before
' clsAutomationCOA reads the sheets into datasets. Checking, mapping and saving are handed to a
' shared clsTrxAdvIntercoStockImportBatch instance in a fixed order: build tables, two validation
' passes, optional YTD setup, distinct rows and import codes, reimport check, audit trail, then
' save. Errors from either validation pass are written back into the workbook as a worksheet.
Imports FMergeBusiness
Imports System.Windows.Forms
Imports System.Drawing

Public Class clsTrxAdvIntercoStockImportSubGroupBatch
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Supplies the table layouts, validation passes, YTD setup, import-code lookup and final save
    ''' used by the import, so this class mostly sequences its calls and updates the grid.
    ''' </summary>
    Dim pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    ''' <summary>
    ''' Read only for its three worksheet names (selling, purchase, unrealised profit), which serve
    ''' both to find the sheets in the workbook and to label errors.
    ''' </summary>
    Dim pclsTrxAdvIntercoStockSubGroupExport As New clsTrxAdvIntercoStockSubGroupExport
    ''' <summary>
    ''' Provides the Excel helpers used here: last-row lookup, error-worksheet deletion and reading
    ''' a sheet range into a DataSet.
    ''' </summary>
    Dim pclsAutomationCOA As New RalviRel.clsAutomationCOA
    ''' <summary>
    ''' The same name goes to gf_DeleteErrorWs before reading and to gf_ExportErrorWorkSheet on
    ''' failure, and it is quoted in the failure status text, so all three stay in step.
    ''' </summary>
    Dim strErrorWsNme As String = "ErrorList"

    Public Sub New()
    End Sub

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

    ''' <summary>The sub group screen's checks are those of the stock import batch.</summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef blnIsSubGroup As Boolean, Optional ByRef rbtnImport As RadioButton = Nothing, Optional ByRef cboExportOption As DrateTix.FMerge_LookUp = Nothing, Optional ByRef cboImportOption As DrateTix.FMerge_LookUp = Nothing, Optional ByRef txtLocation As DrateTix.FMerge_TextBox = Nothing, Optional ByVal sType As String = "Save") As Boolean
        ' Every argument is forwarded in its original order, including sType, which defaults to
        ' "Save" when the caller omits it.
        Return pclsTrxAdvIntercoStockImportBatch.gf_Validate(ErrorProvider, dgvDetail, cboBatch, cboPeriod, blnIsSubGroup, rbtnImport, cboExportOption, cboImportOption, txtLocation, sType)
    End Function


    ''' <summary>
    ''' Processes only grid row intRow. Every failure path writes a reason into that row's Status
    ''' cell and returns False, and most also colour the cell LightGoldenrodYellow. strDirectory and
    ''' the row's FileName cell give the workbook path, and chkAllowReimport decides whether
    ''' existing transactions may be replaced.
    ''' </summary>
    Public Function gf_ImportAdvIntercoStockTrans(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef strDirectory As String, ByRef intRow As Integer, ByRef chkAllowReimport As CheckBox, ByRef sFormName As String, ByRef cboImportOption As DrateTix.FMerge_LookUp) As Boolean
        Dim rngWS As Microsoft.Office.Interop.Excel.Worksheet
        Dim appExcel As Microsoft.Office.Interop.Excel.ApplicationClass
        Dim wkBk As Microsoft.Office.Interop.Excel.Workbook

        Try

            ' Unticked rows are skipped before any file or table work, so a batch loop can call
            ' this for every row.
            If CBool(dgvDetail.Rows(intRow).Cells("Select").Value) = False Then
                Return False
            End If

            Dim txtFileNme As New DrateTix.FMerge_TextBox
            Dim dsAdvIntercoStockSellingData As New DataSet
            Dim dsAdvIntercoStockPurchaseData As New DataSet
            Dim dsAdvIntercoStockUnrealisedProfitData As New DataSet
            Dim dtErrorList As New DataTable
            Dim dtAdvIntercoStockDistinctData As New DataTable
            Dim dtAdvIntercoStockSellingData As New DataTable
            Dim dtAdvIntercoStockDistinctPeriod As New DataTable
            Dim dtAdvIntercoStockPurchaseData As New DataTable
            Dim dtAdvIntercoStockUnrealisedProfitData As New DataTable
            Dim dtAdvIntercoStockYTD As New DataTable
            Dim intExtraCharPos As Integer
            Dim intSellingLastRow As Integer
            Dim intPurchaseRow As Integer
            Dim intUnrealisedProfitRow As Integer
            Dim blnFoundSellingWS As Boolean
            Dim blnFoundPurcahseWS As Boolean
            Dim blnFoundUnrealedProfWS As Boolean
            Dim blnValidated As Boolean
            Dim blnSatisfySellingData As Boolean
            Dim blnSatisfyPurchaseData As Boolean
            Dim blnSatisfyUnrealisedProfitData As Boolean
            Dim strCompCode As String
            Dim strErrMsg As String
            Dim strPeriodCode As String
            Dim strYear As String
            Dim strPeriod As String


            ' The path is the directory, a backslash and the FileName cell, for example a
            ' directory and "Entity01" giving "<dir>\Entity01", which gets ".xls" added further
            ' down.
            txtFileNme.Text = strDirectory & "\" & dgvDetail.Rows(intRow).Cells("FileName").Value
            ' The company code and the period code (taken from the Description cell) are passed to
            ' the mapping pass and the audit trail below.
            strCompCode = dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value
            strPeriodCode = dgvDetail.Rows(intRow).Cells("Description").Value
            ' The error table and the six destination tables must be built here, before either
            ' validation pass, because both passes add rows to them.
            pclsTrxAdvIntercoStockImportBatch.gf_BuildErrorDatatable(dtErrorList)
            pclsTrxAdvIntercoStockImportBatch.gf_BuildImportDataTable(dtAdvIntercoStockDistinctData, dtAdvIntercoStockSellingData, dtAdvIntercoStockPurchaseData, dtAdvIntercoStockUnrealisedProfitData, dtAdvIntercoStockDistinctPeriod, dtAdvIntercoStockYTD)

            dgvDetail.Rows(intRow).Cells("Status").Value = "Initialize data.."
            ' Progress is added to, not set, at each stage: 10+10+10+10+10+6+6+10+2+8+2+2+2 = 88
            ' by the time saving starts, so a row that starts at 0 shows 88 until success sets it
            ' to 100.
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10

            intExtraCharPos = 0
            ' Any name that already contains ".xls", including ".xlsx", is left as it is. Only
            ' names without it get ".xls" appended. The search ignores case.
            intExtraCharPos = txtFileNme.Text.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If intExtraCharPos = -1 Then txtFileNme.Text = txtFileNme.Text & ".xls"

            blnFoundSellingWS = False
            blnFoundPurcahseWS = False
            blnFoundUnrealedProfWS = False

            'Get Last Row 
            appExcel = New Microsoft.Office.Interop.Excel.ApplicationClass
            ' Tells this Excel instance to ignore requests from other applications while the
            ' workbook is open.
            appExcel.IgnoreRemoteRequests = True
            wkBk = appExcel.Workbooks.Open(txtFileNme.Text)
            ' Sheet names are compared in lower case, so a workbook sheet named in any mix of
            ' upper and lower case still matches.
            For Each rngWS In wkBk.Worksheets
                'Found intercostock worksheet
                If rngWS.Name.ToLower = pclsTrxAdvIntercoStockSubGroupExport.strSellingWsName.ToLower Then
                    blnFoundSellingWS = True
                End If
                If rngWS.Name.ToLower = pclsTrxAdvIntercoStockSubGroupExport.strPurchaseWsName.ToLower Then
                    blnFoundPurcahseWS = True
                End If
                If rngWS.Name.ToLower = pclsTrxAdvIntercoStockSubGroupExport.strUnrealProfWsName.ToLower Then
                    blnFoundUnrealedProfWS = True
                End If

            Next

            'selling ws
            If blnFoundSellingWS = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("InvalidIncorrectFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Call FMergeBusiness.clsExtended.gf_KillExcelProcess(appExcel, wkBk)
                Return False
            End If
            If blnFoundPurcahseWS = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("InvalidIncorrectFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Call FMergeBusiness.clsExtended.gf_KillExcelProcess(appExcel, wkBk)
                Return False
            End If
            If blnFoundUnrealedProfWS = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("InvalidIncorrectFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Call FMergeBusiness.clsExtended.gf_KillExcelProcess(appExcel, wkBk)
                Return False
            End If

            ' Last rows are found while the workbook is still open. They limit how many rows
            ' gf_ExcelConnection reads from each sheet below.
            intSellingLastRow = pclsAutomationCOA.gf_FindLastRow(appExcel, wkBk, rngWS, pclsTrxAdvIntercoStockSubGroupExport.strSellingWsName)
            intPurchaseRow = pclsAutomationCOA.gf_FindLastRow(appExcel, wkBk, rngWS, pclsTrxAdvIntercoStockSubGroupExport.strPurchaseWsName)
            intUnrealisedProfitRow = pclsAutomationCOA.gf_FindLastRow(appExcel, wkBk, rngWS, pclsTrxAdvIntercoStockSubGroupExport.strUnrealProfWsName)
            ' The error worksheet is removed before validation, so any error sheet written later
            ' by gf_ExportErrorWorkSheet comes only from this run's errors.
            Call pclsAutomationCOA.gf_DeleteErrorWs(appExcel, wkBk, rngWS, txtFileNme.Text, strErrorWsNme)

            ' From here on the file is read only through gf_ExcelConnection, so the interop
            ' instance is released before the reads.
            Call FMergeBusiness.clsExtended.gf_KillExcelProcess(appExcel, wkBk)

            '<Step 1: Retrieve data from excel spreadsheet >
            dgvDetail.Rows(intRow).Cells("Status").Value = "Retrieve import inventory transaction"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            Application.DoEvents()

            'getting selling data
            If pclsAutomationCOA.gf_ExcelConnection(txtFileNme.Text, pclsTrxAdvIntercoStockSubGroupExport.strSellingWsName & "$", dsAdvIntercoStockSellingData, intSellingLastRow, "J") = True Then
                ' A wrong column layout stops the import at once. No Excel shutdown is needed here
                ' because interop was already released.
                If pclsTrxAdvIntercoStockImportBatch.gf_ValidateExcelSellingColumnName(dsAdvIntercoStockSellingData) = False Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("InvalidIncorrectFile")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If

            'getting purchase data
            If pclsAutomationCOA.gf_ExcelConnection(txtFileNme.Text, pclsTrxAdvIntercoStockSubGroupExport.strPurchaseWsName & "$", dsAdvIntercoStockPurchaseData, intPurchaseRow, "J") = True Then
                If pclsTrxAdvIntercoStockImportBatch.gf_ValidateExcelPurchaseColumnName(dsAdvIntercoStockPurchaseData) = False Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("InvalidIncorrectFile")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If

            'getting unrealised profit data
            If pclsAutomationCOA.gf_ExcelConnection(txtFileNme.Text, pclsTrxAdvIntercoStockSubGroupExport.strUnrealProfWsName & "$", dsAdvIntercoStockUnrealisedProfitData, intUnrealisedProfitRow, "M") = True Then
                If pclsTrxAdvIntercoStockImportBatch.gf_ValidateExcelUnrealProfColumnName(dsAdvIntercoStockUnrealisedProfitData) = False Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("InvalidIncorrectFile")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If

            '<Step 2: Validate import data >
            dgvDetail.Rows(intRow).Cells("Status").Value = "Validate import inventory transaction"
            Application.DoEvents()

            Dim intSellingDatasetRowCount As Integer = 0
            Dim intPurcahseDatasetRowCount As Integer = 0
            Dim intUnrealisaedProfitDatasetRowCount As Integer = 0

            ' A dataset with no table counts as zero rows, which covers a sheet whose read
            ' returned False above.
            With dsAdvIntercoStockSellingData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        intSellingDatasetRowCount = .Rows.Count
                    End With
                End If
            End With

            With dsAdvIntercoStockPurchaseData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        intPurcahseDatasetRowCount = .Rows.Count
                    End With
                End If
            End With

            With dsAdvIntercoStockUnrealisedProfitData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        intUnrealisaedProfitDatasetRowCount = .Rows.Count
                    End With
                End If
            End With

            ' The import stops only when all three sheets are empty. For example, counts of 5, 0
            ' and 0 continue, and the empty purchase and unrealised profit sheets go through
            ' validation as they are.
            If intSellingDatasetRowCount = 0 And intPurcahseDatasetRowCount = 0 And intUnrealisaedProfitDatasetRowCount = 0 Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("NoData")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            blnSatisfySellingData = True
            blnSatisfyPurchaseData = True
            blnSatisfyUnrealisedProfitData = True

            'Validate Each imported file
            blnSatisfySellingData = pclsTrxAdvIntercoStockImportBatch.pf_ImportCommonExcelValidation(dsAdvIntercoStockSellingData, dtErrorList, pclsTrxAdvIntercoStockSubGroupExport.strSellingWsName, True)

            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            Application.DoEvents()

            blnSatisfyPurchaseData = pclsTrxAdvIntercoStockImportBatch.pf_ImportCommonExcelValidation(dsAdvIntercoStockPurchaseData, dtErrorList, pclsTrxAdvIntercoStockSubGroupExport.strPurchaseWsName, False)

            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            Application.DoEvents()
            blnSatisfyUnrealisedProfitData = pclsTrxAdvIntercoStockImportBatch.pf_ImportUnrealProfExcelValidation(dsAdvIntercoStockUnrealisedProfitData, dtErrorList, pclsTrxAdvIntercoStockSubGroupExport.strUnrealProfWsName)

            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            Application.DoEvents()

            ' The errors from this first pass are written into the same workbook, and the status
            ' text points the user to that worksheet by name.
            If blnSatisfySellingData = False Or blnSatisfyPurchaseData = False Or blnSatisfyUnrealisedProfitData = False Then
                pclsTrxAdvIntercoStockImportBatch.gf_ExportErrorWorkSheet(txtFileNme.Text, dtErrorList, strErrorWsNme)
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            ' The mapping pass starts from an empty error list, so an error sheet written after it
            ' holds only that pass's errors.
            dtErrorList.Rows.Clear()

            blnSatisfySellingData = True
            blnSatisfyPurchaseData = True
            blnSatisfyUnrealisedProfitData = True

            'Validate each each data and map it to destination datatable
            blnSatisfySellingData = pclsTrxAdvIntercoStockImportBatch.gf_ValidatedImportCommonExcel(dsAdvIntercoStockSellingData, dtErrorList, cboPeriod, dtAdvIntercoStockSellingData, strCompCode, True, strPeriodCode, pclsTrxAdvIntercoStockSubGroupExport.strSellingWsName)

            dgvDetail.Rows(intRow).Cells("Progress").Value += 6
            Application.DoEvents()


            blnSatisfyPurchaseData = pclsTrxAdvIntercoStockImportBatch.gf_ValidatedImportCommonExcel(dsAdvIntercoStockPurchaseData, dtErrorList, cboPeriod, dtAdvIntercoStockPurchaseData, strCompCode, True, strPeriodCode, pclsTrxAdvIntercoStockSubGroupExport.strPurchaseWsName)

            dgvDetail.Rows(intRow).Cells("Progress").Value += 6
            Application.DoEvents()


            blnSatisfyUnrealisedProfitData = pclsTrxAdvIntercoStockImportBatch.gf_ValidatedImportUnrealProfitExcel(dsAdvIntercoStockUnrealisedProfitData, dtErrorList, cboPeriod, dtAdvIntercoStockUnrealisedProfitData, strCompCode, True, strPeriodCode, pclsTrxAdvIntercoStockSubGroupExport.strUnrealProfWsName)

            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            Application.DoEvents()

            ' Same handling as the first pass: any failing sheet writes the error worksheet and
            ' stops the import before anything is saved.
            If blnSatisfySellingData = False Or blnSatisfyPurchaseData = False Or blnSatisfyUnrealisedProfitData = False Then
                pclsTrxAdvIntercoStockImportBatch.gf_ExportErrorWorkSheet(txtFileNme.Text, dtErrorList, strErrorWsNme)
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            Application.DoEvents()

            dtErrorList.Rows.Clear()

            '<Step 3: Save import data >
            strErrMsg = ""

            'initialize YTD Mov
            If cboImportOption.Text("ParameterID") = "2" Then
                If pclsTrxAdvIntercoStockImportBatch.gf_InitializeYTDMov(dtAdvIntercoStockSellingData, dtAdvIntercoStockPurchaseData, dtAdvIntercoStockDistinctPeriod, dtAdvIntercoStockYTD, cboPeriod.Text("Fin_Period_Code")) = False Then
                    ' strErrMsg is reset to "" just above and nothing changes it, so this failure
                    ' always shows the fixed message.
                    If strErrMsg = "" Then strErrMsg = "An error occurs while import Inv to Inv Data transaction"
                    dgvDetail.Rows(intRow).Cells("Status").Value = strErrMsg
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If
            dgvDetail.Rows(intRow).Cells("Progress").Value += 8
            Application.DoEvents()


            'call function to get fin_advIntercostock_code
            dgvDetail.Rows(intRow).Cells("Status").Value = "Final preparation to insert Stock Transaction data transaction"
            Application.DoEvents()

            ' Builds the distinct rows from the three mapped tables. The import codes and the
            ' reimport check below work on these rows only.
            If pclsTrxAdvIntercoStockImportBatch.gf_RetrieveDistinctData(dtAdvIntercoStockDistinctData, dtAdvIntercoStockSellingData, dtAdvIntercoStockPurchaseData, dtAdvIntercoStockUnrealisedProfitData) = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error assign distinct data"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False

            End If


            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            Application.DoEvents()
            ' Looks up each distinct row's Fin_AdvInterco_stockImport_Code for the selected period
            ' from the back end.
            If pclsTrxAdvIntercoStockImportBatch.gf_AssignFinAdvIntercostockImportCode(dtAdvIntercoStockDistinctData, cboPeriod) = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error to retrieve back end data"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            Application.DoEvents()
            ' Without overwrite, any distinct row that already has a non-empty import code blocks
            ' the whole file. Nothing is saved, even if the other rows are new.
            If chkAllowReimport.Checked = False Then
                Dim dr() As DataRow = dtAdvIntercoStockDistinctData.Select("Fin_AdvInterco_stockImport_Code <> ''")
                If dr.Length > 0 Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = "Transaction exists. No data was imported. " & vbCrLf & _
                    "Please tick ""Overwrite existing records"" to replace existing record " & vbCrLf & _
                    "(Please take note that one entity is only allowed for one " & vbCrLf & _
                    "set of transactions per period)"
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value += 2
            Application.DoEvents()

            dgvDetail.Rows(intRow).Cells("Status").Value = "Save import Advanced Interco  Stock transaction data transaction"
            Application.DoEvents()

            strYear = ""
            strPeriod = ""
            ' Splits the selected Fin_Period_Code into a financial year and period, which go only
            ' into the audit trail entry.
            Call FMergeBusiness.clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), strYear, strPeriod)

            'save into audit trial before saving any data in purgalog
            If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, txtFileNme.Text, "", "", "", "", "", "", strPeriodCode, "", "", strYear, strPeriod, "", "Import", False, "") = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed."
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Save import inventory transaction"
            Application.DoEvents()

            ' Saves the distinct, selling, purchase and unrealised profit tables together with the
            ' selected period. This is the only step that stores transaction data.
            If pclsTrxAdvIntercoStockImportBatch.gf_SaveRecord(dtAdvIntercoStockDistinctData, dtAdvIntercoStockSellingData, dtAdvIntercoStockPurchaseData, dtAdvIntercoStockUnrealisedProfitData, cboPeriod) = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error on Save records"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Completed"
            ' Progress is set rather than added to, so success always shows 100 whatever the
            ' earlier increments reached.
            dgvDetail.Rows(intRow).Cells("Progress").Value = 100
            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen


        Catch ex As Exception
            ' Excel is shut down only if the interop instance was created. The exception text
            ' replaces the status, and the cell colour is left as it was.
            If appExcel IsNot Nothing Then Call FMergeBusiness.clsExtended.gf_KillExcelProcess(appExcel, wkBk)
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Checks whether the current user group may run the batch process named "BacthImExStockTrans".
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            ' This True is overwritten by the check on the next line. An exception is passed to
            ' gclsError.gf_ErrorHandler, and the result is then False.
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("BacthImExStockTrans", UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
End Class
