' Builds an Excel template workbook of intercompany stock data for the current group and a chosen
' fiscal period. gf_ExportTemplate drives the flow. It resets the five shared tables in lDSExport,
' has gf_InitializeExcel fill them from a stored procedure and drop excluded entity pairs, and
' hands lDSExport to gf_ExecuteExcel to write an .xls file. It then reopens that file through
' Excel interop to rename, format and save its five sheets. The lDSExport tables are the state
' shared between these steps, so gf_ClearDatatable must run before gf_InitializeExcel to give them
' their columns; gf_Validate checks the same form controls that gf_ExportTemplate reads.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text.RegularExpressions

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Imports FMergeBusiness
Imports RalviRel
Imports DrateTix

''' <summary>
''' The data-record overrides required by clsData carry no logic here; the export work lives in
''' gf_ExportTemplate and gf_InitializeExcel.
''' </summary>
Public Class clsTrxAdvIntercoStockSubGroupExport
    Inherits clsData

    ''' <summary>
    ''' Provides gf_ExecuteExcel, which receives lDSExport and the report settings and produces the
    ''' workbook file that gf_ExportTemplate reopens afterwards.
    ''' </summary>
    Private pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    ''' <summary>
    ''' Used only to build the fiscal-period part of the default file name.
    ''' </summary>
    Private pclsCommonUseCode As New clsCommonUseCode

    ''' <summary>
    ''' Holds the five tables passed to gf_ExecuteExcel; gf_InitializeExcel finds them by the names
    ''' Export2 to Export6, so renaming one here would make IndexOf return -1 there and the export
    ''' fail.
    ''' </summary>
    Private lDSExport As DataSet = New DataSet("DsExport")
    ''' <summary>
    ''' Each table starts with no columns; columns are added only by gf_ClearDatatable.
    ''' </summary>
    Private dtblSelling As DataTable = lDSExport.Tables.Add("Export2")
    Private dtblPurchase As DataTable = lDSExport.Tables.Add("Export3")
    Private dtblUnrealProfit As DataTable = lDSExport.Tables.Add("Export4")
    Private dtblStock As DataTable = lDSExport.Tables.Add("Export5")
    Private dtblEntity As DataTable = lDSExport.Tables.Add("Export6")

    ''' <summary>
    ''' Names given to Sheet1, Sheet2 and Sheet3 of the exported workbook.
    ''' </summary>
    Public strSellingWsName As String = "Selling"
    Public strPurchaseWsName As String = "Purchase"
    Public strUnrealProfWsName As String = "UnrealisedProfit"
    ''' <summary>
    ''' Names given to Sheet4 and Sheet5.
    ''' </summary>
    Private strStockWsName As String = "Stock items"
    Private strEntityWsName As String = "Entity name"

#Region "Datatable Handler"

    ''' <summary>
    ''' The overrides without a body return False, or Nothing for gf_RetrieveRecord, which is the
    ''' default value of their return type.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Points the exclusion lookup at the exclusion setups of the current group, showing
    ''' Description and ordered by Code; the Fin_AdvInterco_StockExclude_Code column is what
    ''' gf_ExportTemplate later reads back from the selection.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboExclusion As FMerge_LookUp) As Boolean
        Try

            With cboExclusion
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_AdvInterco_StockExclude_Code, Code, Description FROM M_AdvInterco_StockExclude_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode='" & GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks the export form controls in a fixed order and marks only the first problem found,
    ''' because the checks form one ElseIf chain; a blank period, for example, hides a blank file
    ''' name. The file name is required only when the default-name box is unchecked, and the
    ''' exclusion setup only while its lookup is visible.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboPeriod As FMerge_LookUp, _
                                ByRef txtDefaultLoc As FMerge_TextBox, ByRef chkDefaultName As System.Windows.Forms.CheckBox, ByRef txtFileName As FMerge_TextBox, _
                                ByRef cboExclusion As FMerge_LookUp, ByRef cboExportOption As FMerge_LookUp) As Boolean

        Try
            gf_Validate = True

            ' Removes marks left by a previous call so only this call's error shows.
            ErrorProvider.Clear()

            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
            ElseIf txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDefaultLoc, clsError.resourcesError.GetString("LocationBlank"))
                gf_Validate = False
            ElseIf chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                ErrorProvider.SetError(txtFileName, clsError.resourcesError.GetString("InvalidFileName"))
                gf_Validate = False
            ElseIf cboExportOption.Text.Trim = "" Then
                ErrorProvider.SetError(cboExportOption, clsError.resourcesError.GetString("DefineData"))
                gf_Validate = False
            ElseIf cboExclusion.Visible = True Then
                If cboExclusion.Text.Trim = "" Then
                    ErrorProvider.SetError(cboExclusion, clsError.resourcesError.GetString("NoSelectExclSetup"))
                    gf_Validate = False
                End If
            End If

        Catch ex As Exception
            ' Any exception counts as a failed validation.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Empties all five shared tables and rebuilds their columns, every one typed String, so each
    ''' export starts from the same schema whatever a previous run left. gf_InitializeExcel writes
    ''' rows by these column names, so a name changed here must change there too. Any exception here
    ''' is ignored.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtblSelling.Rows.Clear()
            dtblSelling.Columns.Clear()
            dtblPurchase.Rows.Clear()
            dtblPurchase.Columns.Clear()
            dtblUnrealProfit.Rows.Clear()
            dtblUnrealProfit.Columns.Clear()
            dtblStock.Rows.Clear()
            dtblStock.Columns.Clear()
            dtblEntity.Rows.Clear()
            dtblEntity.Columns.Clear()

            ' Selling and Purchase share the same eleven columns, which the row copies in
            ' gf_InitializeExcel fill field for field.
            With dtblSelling
                .Columns.Add("EntityCode", GetType(String))
                .Columns.Add("Entity", GetType(String))
                .Columns.Add("EntityReference", GetType(String))
                .Columns.Add("StockCode", GetType(String))
                .Columns.Add("Stock", GetType(String))
                .Columns.Add("DealingEntityCode", GetType(String))
                .Columns.Add("DealingEntity", GetType(String))
                .Columns.Add("DealingEntityReference", GetType(String))
                .Columns.Add("Value", GetType(String))
                .Columns.Add("CurrencyCode", GetType(String))
                .Columns.Add("Currency", GetType(String))

            End With

            With dtblPurchase
                .Columns.Add("EntityCode", GetType(String))
                .Columns.Add("Entity", GetType(String))
                .Columns.Add("EntityReference", GetType(String))
                .Columns.Add("StockCode", GetType(String))
                .Columns.Add("Stock", GetType(String))
                .Columns.Add("DealingEntityCode", GetType(String))
                .Columns.Add("DealingEntity", GetType(String))
                .Columns.Add("DealingEntityReference", GetType(String))
                .Columns.Add("Value", GetType(String))
                .Columns.Add("CurrencyCode", GetType(String))
                .Columns.Add("Currency", GetType(String))

            End With

            ' Unrealised profit has thirteen columns, with IsBuyer, InventoryAmt and UnrealProfit
            ' in place of Value.
            With dtblUnrealProfit
                .Columns.Add("EntityCode", GetType(String))
                .Columns.Add("Entity", GetType(String))
                .Columns.Add("EntityReference", GetType(String))
                .Columns.Add("StockCode", GetType(String))
                .Columns.Add("Stock", GetType(String))
                .Columns.Add("DealingEntityCode", GetType(String))
                .Columns.Add("DealingEntity", GetType(String))
                .Columns.Add("DealingEntityReference", GetType(String))
                .Columns.Add("IsBuyer", GetType(String))
                .Columns.Add("InventoryAmt", GetType(String))
                .Columns.Add("UnrealProfit", GetType(String))
                .Columns.Add("CurrencyCode", GetType(String))
                .Columns.Add("Currency", GetType(String))

            End With

            ' The stock and entity tables are plain lists, filled from the fourth and fifth result
            ' sets of the stored procedure.
            With dtblStock
                .Columns.Add("StockCode", GetType(String))
                .Columns.Add("Stock", GetType(String))

            End With

            With dtblEntity
                .Columns.Add("Entity", GetType(String))
                .Columns.Add("EntityReference", GetType(String))
                .Columns.Add("CurrencyCode", GetType(String))
                .Columns.Add("Currency", GetType(String))

            End With

        Catch ex As Exception

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Runs the whole export and returns True only if every step succeeds, including the audit
    ''' trail entry. Each failure path shows a message, sets False and passes the Excel application
    ''' to gf_KillExcelProcess before leaving. On the paths before the workbook is opened,
    ''' objExcelWB is still Nothing.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef cboPeriod As FMerge_LookUp, ByRef txtDefaultLoc As FMerge_TextBox, _
                                      ByRef txtFileName As FMerge_TextBox, ByRef chkDefaultName As System.Windows.Forms.CheckBox, _
                                      ByRef cboExportOption As FMerge_LookUp, ByRef cboExclusion As FMerge_LookUp, _
                                      ByRef sFormName As String) As Boolean


        ' The Excel instance is started before any check, so every exit below hands it to
        ' gf_KillExcelProcess.
        Dim objExcel As Excel.Application = New Excel.Application()
        Dim objExcelWB As Excel.Workbook
        Dim objExcelWS As Excel.Worksheet
        Dim objResult As DialogResult
        Dim rgExcel As Excel.Range

        Dim rpvExcel As Microsoft.Reporting.WinForms.ReportViewer
        Dim strFRDLC, strDSName, strFileName, strLocation, strExcludeCode, strProcessName As String
        Dim strReportName, strDefaultName As String
        Dim strExportOption As String
        Dim strErrorMsg As String

        Dim objWS As Excel.Worksheet
        Dim objWS2 As Excel.Worksheet
        Dim objWS3 As Excel.Worksheet
        Dim objWS4 As Excel.Worksheet
        Dim objWS5 As Excel.Worksheet
        Dim strWSName As String

        Try
            gf_ExportTemplate = True

            strLocation = txtDefaultLoc.Text.Trim
            strProcessName = ""

            ' The viewer and the report file, data set and default names set here are passed
            ' unchanged to gf_ExecuteExcel.
            rpvExcel = New Microsoft.Reporting.WinForms.ReportViewer
            strExcludeCode = ""
            strFRDLC = "AdvInterco_Stock_G_TemplateReport.rdlc"
            strDSName = "DS_Temp_Rpt_QuanliyingSummary"
            strReportName = "TemplateReport"
            strDefaultName = "ABC"

            'Exclude group
            If cboExclusion.Visible = True Then
                ' Reads the exclusion code of the selected setup. It stays empty when the lookup
                ' is hidden, and gf_InitializeExcel then skips the exclusion step.
                strExcludeCode = cboExclusion.Text("Fin_AdvInterco_StockExclude_Code")
            End If

            ' ParameterID of the chosen option becomes the @ExportOption argument of the stored
            ' procedure.
            strExportOption = cboExportOption.Text("ParameterID")

            strErrorMsg = ""
            ' Must come before gf_InitializeExcel, which adds rows by column name to the tables
            ' this call rebuilds.
            gf_ClearDatatable()

            ' On failure, the message set by gf_InitializeExcel is shown if there is one. An
            ' exception inside it leaves the message empty, so the generic text is used instead.
            If gf_InitializeExcel(strExportOption, cboPeriod, strExcludeCode, strErrorMsg) = False Then
                gclsError.gf_ErrorHandler(IIf(Not strErrorMsg = "", strErrorMsg, "Error occur while rerieve export data"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                gf_ExportTemplate = False
                ' Turning DisplayAlerts off keeps Excel from raising prompts while it is shut
                ' down.
                objExcel.DisplayAlerts = False
                gf_KillExcelProcess(objExcel, objExcelWB)
                Exit Function
            End If

            strFileName = txtFileName.Text.Trim

            If strFileName = "" Then
                ' Default name used when none is typed, built from the group name, the current
                ' year and the selected fiscal period.
                strFileName = "Inventory Template_G_" & GroupName & "_" & CurrentYear & "_" & pclsCommonUseCode.gf_RetriveExportSelectedFiscalPeriod(cboPeriod)
            Else
                ' Strips a trailing extension so .xls can be appended below; the match ignores
                ' case. Because .xlsx is removed first, "Stock.xls.xlsx" becomes "Stock.xls" and
                ' then "Stock".
                strFileName = Regex.Replace(strFileName, "\.xlsx$", "", RegexOptions.IgnoreCase)
                strFileName = Regex.Replace(strFileName, "\.xls$", "", RegexOptions.IgnoreCase)
            End If

            ' Applied to the final base name before it is used in any path below.
            gs_ReplaceFileNameNotAllowSpecialChar(strFileName)

            ' Only the .xls path is checked, since that is the file this method opens after the
            ' export. Any answer but Yes stops the export before anything is written.
            If File.Exists(strLocation & "\" & strFileName & ".xls") Then
                objResult = gclsError.gf_DialogResult("OverWriteExcel")

                If objResult <> Windows.Forms.DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, False)

                    objExcel.DisplayAlerts = False

                    'kill process
                    gf_KillExcelProcess(objExcel, objExcelWB)

                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If


            ' Writes lDSExport out through the report viewer. The Open call below expects the
            ' result at strLocation\strFileName.xls, the same path checked above.
            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel( _
                                                                    True, rpvExcel, lDSExport, _
                                                                    strReportName, strDSName, strFRDLC, _
                                                                    strFileName, strDefaultName, strProcessName, _
                                                                    strLocation)

            'Open workbook
            objExcelWB = objExcel.Workbooks.Open(strLocation & "\" & strFileName & ".xls")

            ' The renames below map Sheet1 to Selling, Sheet2 to Purchase, Sheet3 to
            ' UnrealisedProfit, Sheet4 to Stock items and Sheet5 to Entity name, one sheet per
            ' lDSExport table in the same order.
            objWS = objExcelWB.Sheets("Sheet1")

            ' Column K is removed from the selling sheet only. The selling sheet keeps its first
            ' row, while each of the other four sheets loses it.
            rgExcel = CType(objWS.Columns("K"), Range)
            rgExcel.Select()
            rgExcel.Delete()

            objWS.Range("A1", "A1").Select()
            ' Formats cover rows 2 to 10000 only, and rows past that keep Excel's default format.
            ' The @ format makes column B text; the patterns without a 0 show zero as a blank
            ' cell; ##0.00 shows 1234.5 as 1,234.50; and ##0.000000 keeps six decimals.
            objWS.Range("B2", "B10000").NumberFormat = "@"
            objWS.Range("E2", "E10000").NumberFormat = "###,###,###,###,###,###"
            objWS.Range("F2", "F10000").NumberFormat = "###,###,###,###,###,##0.00"
            objWS.Range("G2", "G10000").NumberFormat = "###,###,###,###,###,###"
            objWS.Range("J2", "J10000").NumberFormat = "###,###,###,###,###,##0.000000"
            objWS.Name = strSellingWsName

            objWS2 = objExcelWB.Sheets("Sheet2")

            ' The first row is deleted before formatting, so the row-2-onward ranges apply to the
            ' shifted layout.
            objWS2.Range("A1", "A1").EntireRow.Delete()
            objWS2.Range("B2", "B10000").NumberFormat = "@"
            objWS2.Range("E2", "E10000").NumberFormat = "###,###,###,###,###,###"
            objWS2.Range("F2", "F10000").NumberFormat = "###,###,###,###,###,##0.00"
            objWS2.Range("G2", "G10000").NumberFormat = "###,###,###,###,###,###"
            objWS2.Range("J2", "J10000").NumberFormat = "###,###,###,###,###,##0.000000"

            objWS2.Name = strPurchaseWsName

            objWS3 = objExcelWB.Sheets("Sheet3")

            objWS3.Range("A1", "A1").EntireRow.Delete()
            ' On the unrealised profit sheet, column A is the text column and the number formats
            ' reach as far as M, to cover its wider table.
            objWS3.Range("A2", "A10000").NumberFormat = "@"
            objWS3.Range("F2", "F10000").NumberFormat = "###,###,###,###,###,###"
            objWS3.Range("G2", "G10000").NumberFormat = "###,###,###,###,###,##0.00"
            objWS3.Range("H2", "H10000").NumberFormat = "###,###,###,###,###,###"
            objWS3.Range("I2", "I10000").NumberFormat = "###,###,###,###,###,##0.000000"
            objWS3.Range("J2", "J10000").NumberFormat = "###,###,###,###,###,###"
            objWS3.Range("M2", "M10000").NumberFormat = "###,###,###,###,###,##0.000000"
            objWS3.Name = strUnrealProfWsName

            objWS4 = objExcelWB.Sheets("Sheet4")

            ' The stock and entity sheets only lose their first row and are renamed; they get no
            ' number formats.
            objWS4.Range("A1", "A1").EntireRow.Delete()

            objWS4.Name = strStockWsName

            objWS5 = objExcelWB.Sheets("Sheet5")

            objWS5.Range("A1", "A1").EntireRow.Delete()

            objWS5.Name = strEntityWsName

            Dim objExcelWorkSheet As Excel.Worksheet

            ' DisplayGridlines belongs to the window, not the sheet, so each sheet is activated in
            ' turn for the setting to reach it.
            For Each objExcelWorkSheet In objExcelWB.Worksheets
                objExcelWorkSheet.Activate()
                objExcel.ActiveWindow.DisplayGridlines = True
            Next

            ' Leaves the selling sheet selected so the saved file opens on it.
            objWS.Select()

            ' Saves in place at the path opened above, and Excel is closed before the audit entry
            ' is written.
            objExcelWB.Save()

            'Audit trial

            gf_KillExcelProcess(objExcel, objExcelWB)

            ' The audit entry records the form and file name with the action Export. A failed
            ' insert makes the method return False even though the file is already saved.
            If Not gf_AuditTrialInsert(sFormName, strFileName, "", "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") Then
                gf_ExportTemplate = False
                Exit Function
            End If
        Catch ex As Exception
            Dim strEx As String = ex.Message
            ' Replaces the file-lock message, raised when the target file is open elsewhere, with
            ' a shorter one; all other messages are shown as they are.
            If (strEx.Contains("The process cannot access the file") And strEx.Contains("because it is being used by another process")) Then
                strEx = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(strEx, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
            gf_ExportTemplate = False

            objExcel.DisplayAlerts = False

            'kill process
            gf_KillExcelProcess(objExcel, objExcelWB)
        End Try
    End Function
    ''' <summary>
    ''' Fills the five shared tables of lDSExport from the stored procedure, then removes rows for
    ''' excluded entity pairs. It returns False with sErrorMsg set when the procedure does not
    ''' return exactly five result sets, and False with sErrorMsg untouched on any exception. It
    ''' relies on gf_ClearDatatable having given the tables their columns.
    ''' </summary>
    Private Function gf_InitializeExcel(ByRef sExportOption As String _
                                        , ByRef cboPeriod As FMerge_LookUp _
                                        , ByRef sFinAdvIntercoStockExcludeCode As String _
                                        , ByRef sErrorMsg As String) As Boolean

        Try
            gf_InitializeExcel = True

            'Execute stored procedure
            Dim dsExport As DataSet = New DataSet()

            ' These locals hide the class fields of the same names. The block below points them at
            ' the tables in lDSExport, so rows added here land in the data set later passed to
            ' gf_ExecuteExcel.
            Dim dtblSelling As DataTable = New DataTable()
            Dim dtblPurchase As DataTable = New DataTable()
            Dim dtblUnrealProfit As DataTable = New DataTable()
            Dim dtblEntity As DataTable = New DataTable()
            Dim dtblStock As DataTable = New DataTable()

            With lDSExport
                ' lDSExport holds its five tables from the field initializers, so this branch
                ' runs. A missing name would make IndexOf return -1 and the lookup throw, ending
                ' in the catch.
                If .Tables.Count > 0 Then
                    dtblSelling = .Tables(.Tables.IndexOf("Export2"))
                    dtblPurchase = .Tables(.Tables.IndexOf("Export3"))
                    dtblUnrealProfit = .Tables(.Tables.IndexOf("Export4"))
                    dtblStock = .Tables(.Tables.IndexOf("Export5"))
                    dtblEntity = .Tables(.Tables.IndexOf("Export6"))
                End If
            End With

            ' Rows are cleared again while the columns set by gf_ClearDatatable are kept.
            dtblSelling.Rows.Clear()
            dtblPurchase.Rows.Clear()
            dtblUnrealProfit.Rows.Clear()
            dtblEntity.Rows.Clear()
            dtblStock.Rows.Clear()

            ' All three parameters are typed Int. The group comes from GroupId, the period code
            ' from the selected period and the option from the lookup.
            Dim sqlPGroupCode As SqlParameter = New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sqlPFinPeriodCode As SqlParameter = New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim sqlPExportOption As SqlParameter = New SqlParameter("@ExportOption", SqlDbType.Int)

            sqlPGroupCode.Value = GroupId
            sqlPFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            sqlPExportOption.Value = sExportOption

            ' Result sets are matched to their purpose by position only, so the procedure must
            ' return them in the order selling, purchase, unrealised profit, stock, entity.
            dsExport = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_AdvInterco_Stock_SubGroup_Export", New SqlParameter() {sqlPGroupCode, sqlPFinPeriodCode, sqlPExportOption})

            With dsExport
                If .Tables.Count > 0 Then
                    ' Exactly five result sets are required. Any other count, including none, sets
                    ' the message and returns False before any row is copied.
                    If .Tables.Count = 5 Then
                        For i As Integer = 0 To .Tables.Count - 1
                            If i = 0 Then
                                .Tables(i).TableName = "AdvInterco_Stock_Sell"
                            End If
                            If i = 1 Then
                                .Tables(i).TableName = "AdvInterco_Stock_Purchase"
                            End If
                            If i = 2 Then
                                .Tables(i).TableName = "AdvInterco_Stock_URP"
                            End If
                            If i = 3 Then
                                .Tables(i).TableName = "AdvInterco_Stock"
                            End If
                            If i = 4 Then
                                .Tables(i).TableName = "Entity"
                            End If
                        Next
                    Else
                        sErrorMsg = "Error occur while rerieve export data"
                        gf_InitializeExcel = False
                        Exit Function
                    End If
                Else
                    sErrorMsg = "Error occur while rerieve export data"
                    gf_InitializeExcel = False
                    Exit Function
                End If
            End With


            With dsExport
                If .Tables.Count > 0 Then
                    ' Copies each source row into the shared selling table and renames columns on
                    ' the way: IsReference goes to EntityReference, InventoryCode and Inventory to
                    ' StockCode and Stock, the DealEntity columns to the Dealing ones, and
                    ' LocalAmount to Value. The source EntityReference becomes
                    ' DealingEntityReference, and every value lands in a String column.
                    Dim dtblSellingStock As DataTable = .Tables(.Tables.IndexOf("AdvInterco_Stock_Sell"))

                    If dtblSellingStock.Rows.Count > 0 Then
                        For i As Integer = 0 To dtblSellingStock.Rows.Count - 1
                            Dim drSell As DataRow = dtblSelling.NewRow
                            drSell("EntityCode") = dtblSellingStock.Rows(i)("EntityCode")
                            drSell("Entity") = dtblSellingStock.Rows(i)("Entity")
                            drSell("EntityReference") = dtblSellingStock.Rows(i)("IsReference")
                            drSell("StockCode") = dtblSellingStock.Rows(i)("InventoryCode")
                            drSell("Stock") = dtblSellingStock.Rows(i)("Inventory")
                            drSell("DealingEntityCode") = dtblSellingStock.Rows(i)("DealEntityCode")
                            drSell("DealingEntity") = dtblSellingStock.Rows(i)("DealEntity")
                            drSell("DealingEntityReference") = dtblSellingStock.Rows(i)("EntityReference")
                            drSell("Value") = dtblSellingStock.Rows(i)("LocalAmount")
                            drSell("CurrencyCode") = dtblSellingStock.Rows(i)("CurrencyCode")
                            drSell("Currency") = dtblSellingStock.Rows(i)("Currency")
                            dtblSelling.Rows.Add(drSell)
                        Next
                    End If

                    dtblSellingStock = Nothing
                End If
            End With

            With dsExport
                If .Tables.Count > 0 Then
                    ' Uses the same column mapping as the selling copy, into the purchase table.
                    Dim dtblPurchaseStock As DataTable = .Tables(.Tables.IndexOf("AdvInterco_Stock_Purchase"))

                    If dtblPurchaseStock.Rows.Count > 0 Then
                        For i As Integer = 0 To dtblPurchaseStock.Rows.Count - 1
                            Dim drPurchase As DataRow = dtblPurchase.NewRow
                            drPurchase("EntityCode") = dtblPurchaseStock.Rows(i)("EntityCode")
                            drPurchase("Entity") = dtblPurchaseStock.Rows(i)("Entity")
                            drPurchase("EntityReference") = dtblPurchaseStock.Rows(i)("IsReference")
                            drPurchase("StockCode") = dtblPurchaseStock.Rows(i)("InventoryCode")
                            drPurchase("Stock") = dtblPurchaseStock.Rows(i)("Inventory")
                            drPurchase("DealingEntityCode") = dtblPurchaseStock.Rows(i)("DealEntityCode")
                            drPurchase("DealingEntity") = dtblPurchaseStock.Rows(i)("DealEntity")
                            drPurchase("DealingEntityReference") = dtblPurchaseStock.Rows(i)("EntityReference")
                            drPurchase("Value") = dtblPurchaseStock.Rows(i)("LocalAmount")
                            drPurchase("CurrencyCode") = dtblPurchaseStock.Rows(i)("CurrencyCode")
                            drPurchase("Currency") = dtblPurchaseStock.Rows(i)("Currency")
                            dtblPurchase.Rows.Add(drPurchase)
                        Next
                    End If

                    dtblPurchaseStock = Nothing

                End If
            End With

            With dsExport
                If .Tables.Count > 0 Then
                    ' Uses the same entity, stock and dealing mapping as the selling copy, and
                    ' IsDEBuyer goes to IsBuyer.
                    Dim dtblUnrealProfitReturn As DataTable = .Tables(.Tables.IndexOf("AdvInterco_Stock_URP"))

                    If dtblUnrealProfitReturn.Rows.Count > 0 Then
                        For i As Integer = 0 To dtblUnrealProfitReturn.Rows.Count - 1
                            Dim drUnrealProfit As DataRow = dtblUnrealProfit.NewRow
                            drUnrealProfit("EntityCode") = dtblUnrealProfitReturn.Rows(i)("EntityCode")
                            drUnrealProfit("Entity") = dtblUnrealProfitReturn.Rows(i)("Entity")
                            drUnrealProfit("EntityReference") = dtblUnrealProfitReturn.Rows(i)("IsReference")
                            drUnrealProfit("StockCode") = dtblUnrealProfitReturn.Rows(i)("InventoryCode")
                            drUnrealProfit("Stock") = dtblUnrealProfitReturn.Rows(i)("Inventory")
                            drUnrealProfit("DealingEntityCode") = dtblUnrealProfitReturn.Rows(i)("DealEntityCode")
                            drUnrealProfit("DealingEntity") = dtblUnrealProfitReturn.Rows(i)("DealEntity")
                            drUnrealProfit("DealingEntityReference") = dtblUnrealProfitReturn.Rows(i)("EntityReference")
                            drUnrealProfit("IsBuyer") = dtblUnrealProfitReturn.Rows(i)("IsDEBuyer")
                            drUnrealProfit("InventoryAmt") = dtblUnrealProfitReturn.Rows(i)("LocalAmount")
                            drUnrealProfit("UnrealProfit") = dtblUnrealProfitReturn.Rows(i)("LocalAmount")
                            drUnrealProfit("CurrencyCode") = dtblUnrealProfitReturn.Rows(i)("CurrencyCode")
                            drUnrealProfit("Currency") = dtblUnrealProfitReturn.Rows(i)("Currency")
                            dtblUnrealProfit.Rows.Add(drUnrealProfit)
                        Next
                    End If

                    dtblUnrealProfitReturn = Nothing

                End If
            End With

            With dsExport
                If .Tables.Count > 0 Then
                    ' The stock list takes Code and Description as StockCode and Stock.
                    Dim dtblStockReturn As DataTable = .Tables(.Tables.IndexOf("AdvInterco_Stock"))

                    If dtblStockReturn.Rows.Count > 0 Then
                        For i As Integer = 0 To dtblStockReturn.Rows.Count - 1
                            Dim drStock As DataRow = dtblStock.NewRow
                            drStock("StockCode") = dtblStockReturn.Rows(i)("Code")
                            drStock("Stock") = dtblStockReturn.Rows(i)("Description")
                            dtblStock.Rows.Add(drStock)
                        Next
                    End If

                    dtblStockReturn = Nothing

                End If
            End With

            With dsExport
                If .Tables.Count > 0 Then
                    ' Entity rows take Description as Entity. No entity code is copied, and the
                    ' exclusion step below leaves this table alone.
                    Dim dtblEntityReturn As DataTable = .Tables(.Tables.IndexOf("Entity"))

                    If dtblEntityReturn.Rows.Count > 0 Then
                        For i As Integer = 0 To dtblEntityReturn.Rows.Count - 1
                            Dim drEntity As DataRow = dtblEntity.NewRow
                            drEntity("Entity") = dtblEntityReturn.Rows(i)("Description")
                            drEntity("EntityReference") = dtblEntityReturn.Rows(i)("EntityReference")
                            drEntity("CurrencyCode") = dtblEntityReturn.Rows(i)("CurrencyCode")
                            drEntity("Currency") = dtblEntityReturn.Rows(i)("Currency")
                            dtblEntity.Rows.Add(drEntity)
                        Next
                    End If

                    dtblEntityReturn = Nothing

                End If
            End With

            'Check exlude group
            If sFinAdvIntercoStockExcludeCode <> "" Then
                ' Loads the entity pairs of the chosen exclusion setup, with the code passed as a
                ' parameter.
                Dim strSQL As String = "SELECT EntityCodeI, Entity1IsReference, EntityCodeII, Entity2IsReference FROM M_AdvInterco_StockExclude_Detail WITH (NOLOCK) " & _
                                        "WHERE Fin_AdvInterco_StockExclude_Code = @ExcludeCode"
                Dim sqlPExcludeCode As SqlParameter = New SqlParameter("@ExcludeCode", sFinAdvIntercoStockExcludeCode)
                ' dsExport is reused for this query because every copy from the procedure results
                ' has already finished.
                dsExport = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, New SqlParameter() {sqlPExcludeCode})

                With dsExport
                    If .Tables.Count > 0 Then
                        Dim dtblExclude As DataTable = .Tables(0)
                        Dim intCount As Integer

                        If dtblExclude.Rows.Count > 0 Then
                            ' Each pair removes matching rows from the selling, purchase and
                            ' unrealised profit tables in both directions. A row matches when its
                            ' entity and reference equal the first pair member and its dealing
                            ' entity and reference equal the second, or the reverse. For example,
                            ' the pair 10, 0, 20, 0 removes a row from 10 dealing with 20 and a
                            ' row from 20 dealing with 10.
                            For Index As Integer = 0 To dtblExclude.Rows.Count - 1

                                'Sell - ByRef EntityCode & EntityReference
                                If dtblSelling.Rows.Count > 0 Then
                                    ' Loops run from the last row down. Delete on a row still in
                                    ' the Added state, as every row here is, removes it from the
                                    ' collection at once, so a forward loop would skip the row
                                    ' that moves into the freed index.
                                    For intCount = dtblSelling.Rows.Count - 1 To 0 Step -1
                                        If dtblSelling.Rows(intCount)("EntityCode") = dtblExclude.Rows(Index)("EntityCodeI") And _
                                            dtblSelling.Rows(intCount)("EntityReference") = dtblExclude.Rows(Index)("Entity1IsReference") Then
                                            If dtblSelling.Rows(intCount)("DealingEntityCode") = dtblExclude.Rows(Index)("EntityCodeII") And _
                                                dtblSelling.Rows(intCount)("DealingEntityReference") = dtblExclude.Rows(Index)("Entity2IsReference") Then

                                                dtblSelling.Rows(intCount).Delete()

                                            End If
                                        End If
                                    Next
                                End If

                                ' The second pass checks the reverse direction, with the dealing
                                ' entity matched against the first pair member.
                                If dtblSelling.Rows.Count > 0 Then
                                    For intCount = dtblSelling.Rows.Count - 1 To 0 Step -1
                                        If dtblSelling.Rows(intCount)("DealingEntityCode") = dtblExclude.Rows(Index)("EntityCodeI") And _
                                            dtblSelling.Rows(intCount)("DealingEntityReference") = dtblExclude.Rows(Index)("Entity1IsReference") Then
                                            If dtblSelling.Rows(intCount)("EntityCode") = dtblExclude.Rows(Index)("EntityCodeII") And _
                                                dtblSelling.Rows(intCount)("EntityReference") = dtblExclude.Rows(Index)("Entity2IsReference") Then

                                                dtblSelling.Rows(intCount).Delete()

                                            End If
                                        End If
                                    Next

                                End If

                                'Purchase - ByRef Entity Code

                                If dtblPurchase.Rows.Count > 0 Then
                                    ' Purchase rows get the same two passes as selling rows.
                                    For intCount = dtblPurchase.Rows.Count - 1 To 0 Step -1
                                        If dtblPurchase.Rows(intCount)("EntityCode") = dtblExclude.Rows(Index)("EntityCodeI") And _
                                            dtblPurchase.Rows(intCount)("EntityReference") = dtblExclude.Rows(Index)("Entity1IsReference") Then
                                            If dtblPurchase.Rows(intCount)("DealingEntityCode") = dtblExclude.Rows(Index)("EntityCodeII") And _
                                                dtblPurchase.Rows(intCount)("DealingEntityReference") = dtblExclude.Rows(Index)("Entity2IsReference") Then

                                                dtblPurchase.Rows(intCount).Delete()

                                            End If
                                        End If
                                    Next
                                End If

                                If dtblPurchase.Rows.Count > 0 Then
                                    For intCount = dtblPurchase.Rows.Count - 1 To 0 Step -1
                                        If dtblPurchase.Rows(intCount)("DealingEntityCode") = dtblExclude.Rows(Index)("EntityCodeI") And _
                                            dtblPurchase.Rows(intCount)("DealingEntityReference") = dtblExclude.Rows(Index)("Entity1IsReference") Then
                                            If dtblPurchase.Rows(intCount)("EntityCode") = dtblExclude.Rows(Index)("EntityCodeII") And _
                                                dtblPurchase.Rows(intCount)("EntityReference") = dtblExclude.Rows(Index)("Entity2IsReference") Then

                                                dtblPurchase.Rows(intCount).Delete()

                                            End If
                                        End If
                                    Next
                                End If

                                ' Unrealised profit rows get the same two passes, while the stock
                                ' and entity tables are left as loaded.
                                If dtblUnrealProfit.Rows.Count > 0 Then
                                    For intCount = dtblUnrealProfit.Rows.Count - 1 To 0 Step -1
                                        If dtblUnrealProfit.Rows(intCount)("EntityCode") = dtblExclude.Rows(Index)("EntityCodeI") And _
                                            dtblUnrealProfit.Rows(intCount)("EntityReference") = dtblExclude.Rows(Index)("Entity1IsReference") Then
                                            If dtblUnrealProfit.Rows(intCount)("DealingEntityCode") = dtblExclude.Rows(Index)("EntityCodeII") And _
                                                dtblUnrealProfit.Rows(intCount)("DealingEntityReference") = dtblExclude.Rows(Index)("Entity2IsReference") Then

                                                dtblUnrealProfit.Rows(intCount).Delete()

                                            End If
                                        End If
                                    Next
                                End If

                                If dtblUnrealProfit.Rows.Count > 0 Then
                                    For intCount = dtblUnrealProfit.Rows.Count - 1 To 0 Step -1
                                        If dtblUnrealProfit.Rows(intCount)("DealingEntityCode") = dtblExclude.Rows(Index)("EntityCodeI") And _
                                            dtblUnrealProfit.Rows(intCount)("DealingEntityReference") = dtblExclude.Rows(Index)("Entity1IsReference") Then
                                            If dtblUnrealProfit.Rows(intCount)("EntityCode") = dtblExclude.Rows(Index)("EntityCodeII") And _
                                                dtblUnrealProfit.Rows(intCount)("EntityReference") = dtblExclude.Rows(Index)("Entity2IsReference") Then

                                                dtblUnrealProfit.Rows(intCount).Delete()

                                            End If
                                        End If
                                    Next
                                End If
                            Next

                        End If

                        dtblExclude = Nothing

                    End If
                End With
            End If

        Catch ex As Exception
            ' No message is set here, so gf_ExportTemplate falls back to its generic text.
            gf_InitializeExcel = False
        End Try
    End Function
    ''' <summary>
    ''' Asks whether the user's group may run the process registered as ImpExpAdvInterco; any
    ''' exception is reported and yields False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean

        Try
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("ImpExpAdvInterco", UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try

    End Function
End Class
