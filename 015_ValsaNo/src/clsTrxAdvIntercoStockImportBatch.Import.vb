' Imports the Excel workbook named in one selected grid row into the advanced intercompany stock
' tables for a chosen period; the workbook must hold a selling, a purchase and an unrealized
' profit worksheet. gf_ImportStockTrans drives the whole path: it builds the error table and the
' empty import tables through the two builder methods here, checks the file and its worksheets
' through Excel automation, and then reads each sheet into a DataSet. Two validation passes
' follow, and each collects errors from all three sheets into one shared error table, which is
' written out as an error worksheet when any sheet fails. Valid data then goes through an optional
' year-to-date step, a distinct-row and code-assignment step, a re-import check, an audit trail
' entry and the save. Progress is reported only through the row's Status and Progress cells, with
' Application.DoEvents letting the grid repaint between steps.
Imports Microsoft.Office.Interop
Imports DrateTix

Partial Public Class clsTrxAdvIntercoStockImportBatch
    Inherits FMergeBusiness.clsData

#Region "Attributes"

#End Region

#Region "Import Excel"

    'Function:  gf_ImportStockTrans
    'Purpose:   Main function to import excel transaction
    Public Function gf_ImportStockTrans(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry _
                                , ByRef cboPeriod As DrateTix.FMerge_LookUp _
                                , ByRef strDirectory As String _
                                , ByRef intRow As Integer _
                                , ByRef chkAllowReimport As CheckBox _
                                , ByRef sFormName As String _
                                , ByRef cboImportOption As DrateTix.FMerge_LookUp) As Boolean
        ' These are declared outside the Try so the Catch can release an Excel instance that is
        ' still open when an exception occurs. The function returns True only after the save
        ' succeeds; every other exit returns False, mostly after writing a reason into the row's
        ' Status cell and painting it light yellow.
        Dim appExcel As Excel.Application
        Dim wkbExcel As Excel.Workbook

        ' Unselected rows return False without touching Status, so the caller gets the same result
        ' as for a failed import. A Select cell holding DBNull makes CBool throw, which lands in
        ' the Catch and shows the exception message.
        Try

            'Skip the file if select is false
            If CBool(dgvDetail.Rows(intRow).Cells("Select").Value) = False Then Return False


            ' The text box only carries the full workbook path, built from the directory argument
            ' and the row's FileName cell; ".xls" may be appended to it below.
            Dim fileExcel As New DrateTix.FMerge_TextBox

            Dim dtsSelling As New DataSet
            Dim dtsPurchase As New DataSet
            Dim dtsUnrealProf As New DataSet
            Dim strMsg As String = ""

            Dim dtbErrorInfo As New DataTable

            Dim dtblAdvIntercoImportMain As New DataTable
            Dim dtblSellingImport As New DataTable
            Dim dtblPurchaseImport As New DataTable

            Dim dtblUnrealProfImport As New DataTable
            Dim dtblAdvIntercoImportSeliingYTD As New DataTable
            Dim dtblAdvIntercoImportPurchaseYTD As New DataTable

            Dim intRowSell As Integer
            Dim intRowPur As Integer
            Dim lngRowUP As Integer

            ''Additional variable
            'Get the entity code and description
            Dim strEntityCode As String
            Dim strEntityDesc As String

            'Retrieve data into datatable. This includes 
            'validate excel file, excel worksheet, Columns, not null columns and data
            'ExcelValidationandPreparation

            fileExcel.Text = CStr(strDirectory & "\" & dgvDetail.Rows(intRow).Cells("FileName").Value)
            ' Entity code and description come from the same grid row and are passed to the second
            ' validation pass and to the audit trail entry.
            strEntityCode = CStr(dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value)
            strEntityDesc = CStr(dgvDetail.Rows(intRow).Cells("Description").Value)

            'Build the format structure of the table columns
            gf_BuildErrorDatatable(dtbErrorInfo)

            ' All six tables start empty and get their columns here. The second validation pass
            ' fills the selling, purchase and unrealized profit tables, and gf_InitializeYTDMov
            ' fills the two YTD tables.
            gf_BuildImportDataTable(dtblAdvIntercoImportMain, dtblSellingImport, dtblPurchaseImport, dtblUnrealProfImport, dtblAdvIntercoImportSeliingYTD, dtblAdvIntercoImportPurchaseYTD)

            'Prepare for validate excel file and worksheet 
            dgvDetail.Rows(intRow).Cells("Status").Value = "Initialize data.."
            ' Progress rises in fixed steps through this method: 10 here, then 10 after reading,
            ' 10 per sheet in the first pass, 6, 6 and 10 in the second pass, then 2, 8, 2, 2 and
            ' 2. That totals 88 from a starting value of 0.
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10

            'Check the correct selling excel file
            Dim intCheckExtension As Integer = 0

            ' A case-insensitive search for ".xls" anywhere in the path decides whether to append
            ' the extension. "Stock" becomes "Stock.xls", while "Stock.XLSX" already contains the
            ' text and is left as it is.
            intCheckExtension = CInt(fileExcel.Text.IndexOf(".xls", StringComparison.OrdinalIgnoreCase))
            If intCheckExtension = -1 Then
                fileExcel.Text &= ".xls"
            End If

            ' The open-file check runs before automation opens the workbook, and its failure goes
            ' to gclsError.gf_ErrorHandler rather than to the Status cell.
            If FMergeBusiness.clsExtended.gf_ValidateExcelFileIsOpen(fileExcel.Text, strMsg) = False Then
                gclsError.gf_ErrorHandler(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                Return False
            End If

            ''Validate the excel worksheet
            Dim strWorksheet As Excel.Worksheet

            Dim blnSelling As Boolean = False
            Dim blnPurchase As Boolean = False
            Dim blnUnrealProf As Boolean = False

            'Open the selling excel file to check the worksheet
            appExcel = New Excel.Application
            ' Setting IgnoreRemoteRequests stops this Excel instance from answering DDE requests
            ' from other programs while the workbook is inspected.
            appExcel.IgnoreRemoteRequests = True
            wkbExcel = appExcel.Workbooks.Open(fileExcel.Text)

            ' Worksheet names are compared in lower case against the three configured names, so a
            ' sheet whose name differs from strSellingWsName only in letter case still counts. Any
            ' other sheets are ignored.
            For Each strWorksheet In wkbExcel.Worksheets
                If strWorksheet.Name.ToLower = strSellingWsName.ToLower Then blnSelling = True
                If strWorksheet.Name.ToLower = strPurchaseWsName.ToLower Then blnPurchase = True
                If strWorksheet.Name.ToLower = strUnrealProfWsName.ToLower Then blnUnrealProf = True
            Next
            ' All three sheets are required, and each missing one gives the same
            ' InvalidIncorrectFile status. Excel is closed before each return because nothing
            ' later releases it on these paths.
            If blnSelling = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("InvalidIncorrectFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                'kill all excel process
                FMergeBusiness.clsExtended.gf_KillExcelProcess(appExcel, wkbExcel)
                Return False
            End If
            If blnPurchase = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("InvalidIncorrectFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                'kill all excel process
                FMergeBusiness.clsExtended.gf_KillExcelProcess(appExcel, wkbExcel)
                Return False
            End If
            If blnUnrealProf = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("InvalidIncorrectFile")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                'kill all excel process
                FMergeBusiness.clsExtended.gf_KillExcelProcess(appExcel, wkbExcel)
                Return False
            End If

            'Find the last row of each worksheet
            intRowSell = pclsAutomationCOA.gf_FindLastRow(appExcel, wkbExcel, strWorksheet, strSellingWsName)
            intRowPur = pclsAutomationCOA.gf_FindLastRow(appExcel, wkbExcel, strWorksheet, strPurchaseWsName)
            lngRowUP = pclsAutomationCOA.gf_FindLastRow(appExcel, wkbExcel, strWorksheet, strUnrealProfWsName)
            'Remove the Temp Ws worksheet to remove the error saved inside for not preserving the format structure
            pclsAutomationCOA.gf_DeleteErrorWs(appExcel, wkbExcel, strWorksheet, fileExcel.Text, strErrorWsNme)
            'kill all excel process
            FMergeBusiness.clsExtended.gf_KillExcelProcess(appExcel, wkbExcel)

            ' From here on the workbook is read by its path, and the automation instance is
            ' already closed, so the early returns below have no Excel process to release.
            dgvDetail.Rows(intRow).Cells("Status").Value = "Retrieve import inventory transaction"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10
            Application.DoEvents()


            'Stock selling
            If pclsAutomationCOA.gf_ExcelConnection(fileExcel.Text, strSellingWsName & "$", dtsSelling, intRowSell, "J") Then
                If gf_ValidateExcelSellingColumnName(dtsSelling) = False Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("InvalidIncorrectFile")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If
            'Stock purchase
            If pclsAutomationCOA.gf_ExcelConnection(fileExcel.Text, strPurchaseWsName & "$", dtsPurchase, intRowPur, "J") Then
                If gf_ValidateExcelPurchaseColumnName(dtsPurchase) = False Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("InvalidIncorrectFile")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If
            'UnrealProf
            If pclsAutomationCOA.gf_ExcelConnection(fileExcel.Text, strUnrealProfWsName & "$", dtsUnrealProf, lngRowUP, "M") Then
                If gf_ValidateExcelUnrealProfColumnName(dtsUnrealProf) = False Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("InvalidIncorrectFile")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Validate import inventory transaction"
            Application.DoEvents()


            ' A sheet that produced no table counts as 0 rows. The import stops with NoData only
            ' when all three counts are zero; for example, 5 selling rows with empty purchase and
            ' unrealized profit sheets still go on to validation.
            Dim intTotalRowSell As Integer = 0
            Dim intTotalRowPur As Integer = 0
            Dim intTotalRowUP As Integer = 0

            With dtsSelling
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        intTotalRowSell = .Rows.Count
                    End With
                End If
            End With
            With dtsPurchase
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        intTotalRowPur = .Rows.Count
                    End With
                End If
            End With
            With dtsUnrealProf
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        intTotalRowUP = .Rows.Count
                    End With
                End If
            End With
            If intTotalRowSell = 0 And intTotalRowPur = 0 And intTotalRowUP = 0 Then
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("NoData")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            'Perform validation on excel
            Dim blnValidSell As Boolean = True
            Dim blnValidPur As Boolean = True
            Dim blnValidUP As Boolean = True

            ''validate sheet 1 - selling
            ''validate common excel
            blnValidSell = pf_ImportCommonExcelValidation(dtsSelling, dtbErrorInfo, strSellingWsName, True)
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10
            Application.DoEvents()


            ''validate sheet 2 - purchase
            blnValidPur = pf_ImportCommonExcelValidation(dtsPurchase, dtbErrorInfo, strPurchaseWsName, False)
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10
            Application.DoEvents()

            'Unrealized profit
            blnValidUP = pf_ImportUnrealProfExcelValidation(dtsUnrealProf, dtbErrorInfo, strUnrealProfWsName)
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10
            Application.DoEvents()

            'Output data to spreadsheet 
            If blnValidSell = False Or blnValidPur = False Or blnValidUP = False Then
                Call gf_ExportErrorWorkSheet(fileExcel.Text, dtbErrorInfo, strErrorWsNme)
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            ' Clearing only the rows keeps the error table's columns, so the second pass writes
            ' just its own errors into the same structure.
            dtbErrorInfo.Rows.Clear()


            blnValidSell = True
            blnValidPur = True
            blnValidUP = True
            'Validate the data and fill the import tables
            blnValidSell = gf_ValidatedImportCommonExcel(dtsSelling, dtbErrorInfo, cboPeriod, dtblSellingImport, strEntityCode, False, strEntityDesc, strSellingWsName)
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 6
            Application.DoEvents()

            blnValidPur = gf_ValidatedImportCommonExcel(dtsPurchase, dtbErrorInfo, cboPeriod, dtblPurchaseImport, strEntityCode, False, strEntityDesc, strPurchaseWsName)
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 6
            Application.DoEvents()

            'Unrealized profit
            blnValidUP = gf_ValidatedImportUnrealProfitExcel(dtsUnrealProf, dtbErrorInfo, cboPeriod, dtblUnrealProfImport, strEntityCode, False, strEntityDesc, strUnrealProfWsName)
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10
            Application.DoEvents()

            'Output data to spreadsheet 
            If blnValidSell = False Or blnValidPur = False Or blnValidUP = False Then
                Call gf_ExportErrorWorkSheet(fileExcel.Text, dtbErrorInfo, strErrorWsNme)
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Please refer to """ & strErrorWsNme & """ worksheet for more information"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 2
            Application.DoEvents()


            dtbErrorInfo.Rows.Clear()

            'Check YTD
            strMsg = ""
            ' The YTD step runs only when the import option's ParameterID is "2"; otherwise the
            ' YTD tables stay empty. strMsg was reset just above and is not passed to
            ' gf_InitializeYTDMov, so a failure here always shows the fixed message.
            If cboImportOption.Text("ParameterID") = "2" Then
                If gf_InitializeYTDMov(dtblSellingImport, dtblPurchaseImport, dtblAdvIntercoImportSeliingYTD, dtblAdvIntercoImportPurchaseYTD, cboPeriod.Text("Fin_Period_Code")) = False Then
                    If strMsg = "" Then strMsg = "An error occurs while import Inv to Inv Data transaction"
                    dgvDetail.Rows(intRow).Cells("Status").Value = strMsg
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 8
            Application.DoEvents()

            ' Import all necessary records into the temp datatable

            'Import excel file
            dgvDetail.Rows(intRow).Cells("Status").Value = "Final preparation to insert Stock Transaction data transaction"
            Application.DoEvents()
            ' The main table starts empty and receives distinct rows drawn from the three filled
            ' import tables. This must run before code assignment, which works on those rows.
            If gf_RetrieveDistinctData(dtblAdvIntercoImportMain, dtblSellingImport, dtblPurchaseImport, dtblUnrealProfImport) = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error assign distinct data"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 2
            Application.DoEvents()


            ' Code assignment takes the selected period and fills Fin_AdvInterco_stockImport_Code
            ' on the main rows. A non-empty code is what the re-import check below treats as an
            ' existing transaction.
            If gf_AssignFinAdvIntercostockImportCode(dtblAdvIntercoImportMain, cboPeriod) = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error to retrieve back end data"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 2
            Application.DoEvents()

            If chkAllowReimport.Checked = False Then
                'Transaction exists. No data was imported.
                If dtblAdvIntercoImportMain.Select("Fin_AdvInterco_stockImport_Code <> ''").Length > 0 Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = "Transaction exists. No data was imported. " & vbCrLf & _
                        "Please tick ""Overwrite existing records"" to replace existing record " & vbCrLf & _
                            "(Please take note that one entity is only allowed for one " & vbCrLf & _
                            "set of transactions per period)"
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                Else
                    'Do nothing and proceed saving
                End If
            End If
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 2
            Application.DoEvents()

            dgvDetail.Rows(intRow).Cells("Status").Value = "Save import Advanced Interco  Stock transaction data transaction"
            Application.DoEvents()

            Dim strFinancialYear As String = ""
            Dim strFinancialPeriod As String = ""

            ' Year and period are split from the selected period code and used only for the audit
            ' trail entry.
            FMergeBusiness.clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), strFinancialYear, strFinancialPeriod)

            ' The audit entry is written before the save, so a failed audit insert stops the
            ' import before gf_SaveRecord is called.
            If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, fileExcel.Text, "", "", "", "", "", "", strEntityDesc, _
                                                            "", "", strFinancialYear, strFinancialPeriod, "", "Import", False, "") = False Then

                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed."
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Save import inventory transaction"
            Application.DoEvents()

            ' The save receives the main table with its assigned codes, the three filled import
            ' tables and the period; the YTD tables are not passed.
            If gf_SaveRecord(dtblAdvIntercoImportMain, dtblSellingImport, dtblPurchaseImport, dtblUnrealProfImport, cboPeriod) = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed. Error on Save records"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If
            dgvDetail.Rows(intRow).Cells("Status").Value = "Completed"
            ' Progress is set directly to 100 because the stepped increments above reach only 88
            ' from zero.
            dgvDetail.Rows(intRow).Cells("Progress").Value = 100
            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen
        Catch ex As Exception
            ' Excel is released here only if an instance was created. Any exception, whether from
            ' a grid cell, a helper or table building, ends with its message in Status and a False
            ' result.
            If appExcel IsNot Nothing Then FMergeBusiness.clsExtended.gf_KillExcelProcess(appExcel, wkbExcel)
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            Return False
        End Try
        Return True
    End Function

    'Purpose: Build the error table structures
    Public Sub gf_BuildErrorDatatable(ByRef tblObj As DataTable)
        ' Every column is a string, including ColumnIndex, so positions are held as text. The
        ' empty Catch ignores failures such as adding these columns to a table that already has
        ' them, and the caller goes on with whatever columns exist.
        Try
            With tblObj.Columns
                .Add("OriWorkSheetName", Type.GetType("System.String"))
                .Add("ColumnIndex", Type.GetType("System.String"))
                .Add("RowCode", Type.GetType("System.String"))
                .Add("ErrorMsg", Type.GetType("System.String"))
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This method has no Try of its own, so a duplicate column name raised here propagates to the
    ''' Catch in gf_ImportStockTrans and ends that row's import.
    ''' </summary>
    Public Sub gf_BuildImportDataTable(ByRef dtblAdvIntercoImportMain As DataTable _
                                    , ByRef dtblAdvIntercoImportSeliing As DataTable _
                                    , ByRef dtblAdvIntercoImportPurchase As DataTable _
                                    , ByRef dtblAdvIntercoImportUnrealProf As DataTable _
                                    , ByRef dtblAdvIntercoImportSeliingYTD As DataTable _
                                    , ByRef dtblAdvIntercoImportPurchaseYTD As DataTable)
        'build main data table
        With dtblAdvIntercoImportMain
            ' The main table holds the distinct rows built by gf_RetrieveDistinctData.
            ' Fin_AdvInterco_stockImport_Code is filled by gf_AssignFinAdvIntercostockImportCode,
            ' and the re-import check reads it.
            .Columns.Add("Fin_AdvInterco_stockImport_Code", GetType(String))
            .Columns.Add("EntityCode", GetType(String))
            .Columns.Add("Entity", GetType(String))
            .Columns.Add("IsReference", GetType(String))
            .Columns.Add("SubGroupCode", GetType(String))
        End With


        'build selling and purchase table
        gf_BuildImportStockTbl(dtblAdvIntercoImportSeliing, dtblAdvIntercoImportPurchase)


        'build unreal profit
        With dtblAdvIntercoImportUnrealProf
            ' Unrealized profit rows share the entity and dealing-entity columns of the stock
            ' tables and add IsDEBuyer, inventory amount, profit margin and unrealized profit
            ' columns, some with manual counterparts. All 19 columns are strings, so numeric
            ' values are held as text.
            .Columns.Add("EntityCode", GetType(String))
            .Columns.Add("Entity", GetType(String))
            .Columns.Add("IsReference", GetType(String))
            .Columns.Add("SubGroupCode", GetType(String))
            .Columns.Add("Fin_Adv_StockCode", GetType(String))
            .Columns.Add("Fin_Dealing_Entity_Code", GetType(String))
            .Columns.Add("DealIsReference", GetType(String))
            .Columns.Add("IsDEBuyer", GetType(String))
            .Columns.Add("Quantity", GetType(String))
            .Columns.Add("Price", GetType(String))
            .Columns.Add("InventoryAmt", GetType(String))
            .Columns.Add("ManualInventoryAmt", GetType(String))
            .Columns.Add("ProfitMargin", GetType(String))
            .Columns.Add("UnrealProfit", GetType(String))
            .Columns.Add("ManualUnrealProfit", GetType(String))
            .Columns.Add("CurrencyMethod", GetType(String))
            .Columns.Add("Rate", GetType(String))
            .Columns.Add("ManualRate", GetType(String))
            .Columns.Add("LocalValue", GetType(String))
        End With

        'There is no change of structures for YTD
        gf_BuildImportStockTbl(dtblAdvIntercoImportSeliingYTD, dtblAdvIntercoImportPurchaseYTD)

    End Sub

    ''' <summary>
    ''' Gives the selling and purchase tables the same 15 string columns, so the same
    ''' gf_ValidatedImportCommonExcel can fill either one. gf_BuildImportDataTable calls it twice:
    ''' once for the period tables and once for the YTD pair.
    ''' </summary>
    Private Sub gf_BuildImportStockTbl(ByRef dtblAdvIntercoImportSeliing As DataTable, ByRef dtblAdvIntercoImportPurchase As DataTable)
        With dtblAdvIntercoImportSeliing
            .Columns.Add("EntityCode", GetType(String))
            .Columns.Add("Entity", GetType(String))
            .Columns.Add("IsReference", GetType(String))
            .Columns.Add("SubGroupCode", GetType(String))
            .Columns.Add("Fin_Adv_StockCode", GetType(String))
            .Columns.Add("Fin_Dealing_Entity_Code", GetType(String))
            .Columns.Add("DealIsReference", GetType(String))
            .Columns.Add("Quantity", GetType(String))
            .Columns.Add("Price", GetType(String))
            .Columns.Add("Value", GetType(String))
            .Columns.Add("ManualValue", GetType(String))
            .Columns.Add("CurrencyMethod", GetType(String))
            .Columns.Add("Rate", GetType(String))
            .Columns.Add("ManualRate", GetType(String))
            .Columns.Add("LocalValue", GetType(String))
        End With

        ' Purchase columns repeat the selling list in the same order. A column added to only one
        ' list would make the two tables differ in shape.
        With dtblAdvIntercoImportPurchase
            .Columns.Add("EntityCode", GetType(String))
            .Columns.Add("Entity", GetType(String))
            .Columns.Add("IsReference", GetType(String))
            .Columns.Add("SubGroupCode", GetType(String))
            .Columns.Add("Fin_Adv_StockCode", GetType(String))
            .Columns.Add("Fin_Dealing_Entity_Code", GetType(String))
            .Columns.Add("DealIsReference", GetType(String))
            .Columns.Add("Quantity", GetType(String))
            .Columns.Add("Price", GetType(String))
            .Columns.Add("Value", GetType(String))
            .Columns.Add("ManualValue", GetType(String))
            .Columns.Add("CurrencyMethod", GetType(String))
            .Columns.Add("Rate", GetType(String))
            .Columns.Add("ManualRate", GetType(String))
            .Columns.Add("LocalValue", GetType(String))
        End With
    End Sub

#End Region
End Class
