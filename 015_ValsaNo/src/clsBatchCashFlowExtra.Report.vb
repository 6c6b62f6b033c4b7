' Exports cash flow extra data for one entity and period to an Excel workbook, then reformats that
' workbook through Excel automation. gf_LoadReport gets an empty eight-table DataSet from
' gf_BuildExportDatatable and passes it with the entity, export option and period to
' gf_InitializeExcel. It then hands the DataSet to gf_ExecuteExcel along with the report
' definition and the target name. Next it reopens the .xls at strLocation, renames and formats
' Sheet1 to Sheet8, and freezes header panes. It removes the group-level sheets when the entity is
' not a group, saves, closes Excel through gf_KillExcelProcess and writes an Export audit entry. A
' False from gf_InitializeExcel or gf_AuditTrialInsert, or any exception, makes the function
' return False.
Imports FMergeBusiness
Imports DrateTix
Imports Microsoft.Office.Interop
Imports System.Text.RegularExpressions
Imports Microsoft.Reporting.WinForms

Partial Public Class clsBatchCashFlowExtra
    Inherits clsData

#Region "Declare Variable"


#End Region

    ''' <summary>
    ''' Returns True unless a step below fails. intRow selects the dgvDetail row whose FileName cell
    ''' names the output workbook, and strLocation is the folder it is read from.
    ''' </summary>
    Function gf_LoadReport(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboEntity As FMerge_LookUp,
                           ByRef cboExportOption As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp,
                           ByRef strLocation As String, ByRef intRow As Integer, ByRef sErrorMsg As String, ByRef sFormName As String) As Boolean

        ' Created outside the Try so the Catch block can still reach xlApp and shut it down
        ' through gf_KillExcelProcess.
        Dim xlApp As Excel.Application = New Excel.ApplicationClass
        Dim xlWb As Excel.Workbook

        Try

            ' Success is assumed up front, and each failure path below overwrites it with False.
            gf_LoadReport = True

            Dim tblMainReport As String
            Dim ReportName As String
            Dim FileName As String
            Dim SheetName As String
            Dim strMainEntity As String
            Dim strCriteria As String
            Dim rptDs As DataSet
            Dim xlWs As Excel.Worksheet
            Dim bolEntityIsGroup As Boolean = False
            Dim xlWsGroup As Excel.Worksheet
            Dim xlWsCFMV As Excel.Worksheet
            Dim xlWsCFMVTrans As Excel.Worksheet
            Dim xlWsTrfGroup As Excel.Worksheet
            Dim xlWsTrfEntity As Excel.Worksheet
            Dim xlWsTrfL4 As Excel.Worksheet
            Dim xlWsManualGroup As Excel.Worksheet
            Dim xlWsManualEntity As Excel.Worksheet

            Dim strMVCFGroupVSEntity As String

            strCriteria = ""

            Dim rptViewer As ReportViewer = New ReportViewer
            strMainEntity = cboEntity.Text("Fin_Entity_Main_Code")
            ' Decides the branch after the sheet loop: group entities keep all eight sheets,
            ' others lose the three group-level sheets.
            bolEntityIsGroup = pclsTrxCashFlowExtraEntry.pf_EntityIsGroup(strMainEntity)

            ' These fixed names are only forwarded to gf_ExecuteExcel; the workbook reopened
            ' afterwards is located by sSheetName, not by FileName.
            tblMainReport = "DS_Temp_Rpt_QuanliyingSummary"

            ReportName = "CFTrans_TemplateReport.rdlc"
            FileName = "TemplateReport"
            SheetName = "ABC"

            '----- Get Dataset Temp Report -----
            rptDs = New DataSet
            ' dsExport is ByRef, so rptDs is replaced by the new DsExport DataSet holding tables
            ' Export1 to Export8.
            gf_BuildExportDatatable(rptDs)

            strMVCFGroupVSEntity = cboExportOption.Text("ParameterID")

            ' On failure this returns False and releases Excel before any workbook has been
            ' opened.
            If Not gf_InitializeExcel(rptDs, strMainEntity, bolEntityIsGroup, strMVCFGroupVSEntity, cboPeriod, sErrorMsg) Then
                gf_LoadReport = False
                gf_KillExcelProcess(xlApp, xlWb)
                Exit Function
            End If

            Dim sSheetName As String
            sSheetName = IsDBStrNull(dgvDetail.Rows.Item(intRow).Cells("FileName").Value)

            Dim sCheckName As String
            sCheckName = ""

            ' Get Entity's Shortname
            sCheckName = pclsCommon.gf_RetrieveEntityShortDesc(strMainEntity)

            ' A blank FileName cell falls back to the entity short description, e.g. "CF_Data - "
            ' followed by that description. Otherwise the extension is stripped: "CF_Jan.XLSX"
            ' becomes "CF_Jan", and "CF_Jan.xls.xlsx" also ends as "CF_Jan" because both
            ' replacements run in turn.
            If sSheetName = "" Then
                sSheetName = "CF_Data - " & sCheckName
            Else
                Dim strTmp As String
                strTmp = sSheetName
                strTmp = Regex.Replace(strTmp, "\.xlsx$", "", RegexOptions.IgnoreCase)
                strTmp = Regex.Replace(strTmp, "\.xls$", "", RegexOptions.IgnoreCase)
                sSheetName = strTmp
            End If

            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, rptViewer, rptDs, FileName, tblMainReport, ReportName, sSheetName, SheetName, strCriteria, strLocation)

            ' Expects a workbook at strLocation\sSheetName.xls containing sheets Sheet1 to Sheet8;
            ' a missing file or sheet throws into the Catch.
            xlWb = xlApp.Workbooks.Open(strLocation & "\" & sSheetName & ".xls")

            ' Sheet1 keeps its first row, whereas Sheet2 to Sheet8 each have row 1 deleted before
            ' being renamed.
            xlWsCFMV = CType(xlWb.Sheets("Sheet1"), Excel.Worksheet)
            With xlWsCFMV
                .Name = strCFMVGroupWsName

                .Columns("A").NumberFormat = "@"

                .Columns("C").NumberFormat = "@"
                .Columns("E").NumberFormat = "@"
                .Columns("G").NumberFormat = "@"
                .Columns("I").NumberFormat = "###,###,###,###,###,##0"
                ' Tab colour index 6 marks the MV sheets, 4 the transfer sheets and 5 the manual
                ' sheets. Sheet3 and Sheet6 are renamed but get no column formats or tab colour.
                .Tab.ColorIndex = 6
            End With

            xlWsGroup = CType(xlWb.Sheets("Sheet2"), Excel.Worksheet)
            With xlWsGroup
                .Range("A1", "A1").EntireRow.Delete()

                .Name = strMVEntityWsName

                .Columns("A").NumberFormat = "@"
                .Columns("C").NumberFormat = "@"
                .Columns("E").NumberFormat = "@"
                .Columns("G").NumberFormat = "@"
                .Columns("I").NumberFormat = "###,###,###,###,###,##0"
                ' The ".#######" part shows up to seven decimal places and drops trailing zeros,
                ' so 0.125 shows as 0.125.
                .Columns("J").NumberFormat = "###,###,###,###,###,##0.#######"
                .Columns("K").NumberFormat = "###,###,###,###,###,##0.#######"
                .Tab.ColorIndex = 6
            End With

            xlWsCFMVTrans = CType(xlWb.Sheets("Sheet3"), Excel.Worksheet)
            With xlWsCFMVTrans
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strMVTransWsName
            End With

            xlWsTrfGroup = CType(xlWb.Sheets("Sheet4"), Excel.Worksheet)
            With xlWsTrfGroup
                .Range("A1", "A1").EntireRow.Delete()

                .Name = strTrfGroupWsName
                .Columns("A").NumberFormat = "@"
                .Columns("C").NumberFormat = "@"
                .Columns("E").NumberFormat = "###,###,###,###,###,##0"
                .Tab.ColorIndex = 4
            End With

            xlWsTrfEntity = CType(xlWb.Sheets("Sheet5"), Excel.Worksheet)
            With xlWsTrfEntity
                xlWsTrfEntity.Range("A1", "A1").EntireRow.Delete()
                xlWsTrfEntity.Name = strTrfEntityWsName
                .Columns("A").NumberFormat = "@"
                .Columns("C").NumberFormat = "@"
                .Columns("E").NumberFormat = "###,###,###,###,###,##0"
                .Columns("F").NumberFormat = "###,###,###,###,###,##0.#######"
                .Columns("G").NumberFormat = "###,###,###,###,###,##0.#######"
                xlWsTrfEntity.Tab.ColorIndex = 4
            End With

            xlWsTrfL4 = CType(xlWb.Sheets("Sheet6"), Excel.Worksheet)
            xlWsTrfL4.Range("A1", "A1").EntireRow.Delete()
            xlWsTrfL4.Name = strTrfL4WsName

            xlWsManualGroup = CType(xlWb.Sheets("Sheet7"), Excel.Worksheet)
            With xlWsManualGroup
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strManualGroupWsName
                .Columns("A").NumberFormat = "@"
                .Columns("C").NumberFormat = "@"
                .Columns("E").NumberFormat = "###,###,###,###,###,##0"
                .Columns("G").NumberFormat = "###,###,###,###,###,##0"
                .Tab.ColorIndex = 5
            End With

            xlWsManualEntity = CType(xlWb.Sheets("Sheet8"), Excel.Worksheet)
            With xlWsManualEntity
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strManualEntityWsName
                .Columns("A").NumberFormat = "@"
                .Columns("C").NumberFormat = "@"
                .Columns("E").NumberFormat = "###,###,###,###,###,##0"
                .Columns("G").NumberFormat = "###,###,###,###,###,##0"
                .Tab.ColorIndex = 5
            End With

            ' Activate is required because DisplayGridlines and FreezePanes act on ActiveWindow,
            ' which only reflects the active sheet.
            For Each xlWs In xlWb.Worksheets
                xlWs.Activate()
                xlApp.ActiveWindow.DisplayGridlines = True
                If xlWs.Name = strCFMVGroupWsName _
                    Or xlWs.Name = strMVEntityWsName _
                    Or xlWs.Name = strMVTransWsName _
                    Or xlWs.Name = strManualGroupWsName _
                    Or xlWs.Name = strManualEntityWsName Then

                    ' FreezePanes freezes the rows above and columns left of the selected cell. E2
                    ' freezes row 1 and columns A to D, C2 freezes row 1 and A to B, and B2
                    ' freezes row 1 and A.
                    xlWs.Cells(1, 1).Select()
                    xlWs.Range("E2").Select()
                End If

                If xlWs.Name = strTrfGroupWsName _
                    Or xlWs.Name = strTrfEntityWsName Then

                    xlWs.Cells(1, 1).Select()
                    xlWs.Range("C2").Select()
                End If

                If xlWs.Name = strTrfL4WsName Then

                    xlWs.Cells(1, 1).Select()
                    xlWs.Range("B2").Select()
                End If
                ' Runs for every sheet, so a sheet matching none of the names above is frozen at
                ' whatever cell is active on it.
                xlApp.ActiveWindow.FreezePanes = True
            Next xlWs


            If bolEntityIsGroup = True Then

                xlWsCFMV.Select()

            Else
                ' Turning alerts off stops Excel's delete confirmation prompt, which would
                ' otherwise wait for a user response during the Delete calls.
                xlApp.DisplayAlerts = False

                xlWsCFMV.Delete()
                xlWsTrfGroup.Delete()
                xlWsManualGroup.Delete()
                ' With the group sheets gone, the entity MV sheet becomes the selected sheet when
                ' the workbook is next opened.
                xlWsGroup.Select()

            End If

            ' Saves back to the same .xls path opened above, before Excel is released.
            xlWb.Save()

            gf_KillExcelProcess(xlApp, xlWb)

            '---------------
            ' Audit Log    -
            '---------------
            If gf_AuditTrialInsert(sFormName, strLocation, sSheetName, "",
                            "", "", "", "", cboEntity.Text.Trim, "", "", "", "", "", "Export", False, "") = False Then

                ' The workbook is already saved and Excel closed by now, so an audit failure
                ' returns False even though the exported file stays on disk.
                gf_LoadReport = False
                Exit Function
            End If
        Catch ex As Exception
            sErrorMsg = ex.Message
            ' A locked .xls, for instance one already open in Excel, produces this system message;
            ' it is replaced with a shorter one for the caller.
            If sErrorMsg.Contains("The process cannot access the file") And sErrorMsg.Contains("because it is being used by another process") Then
                sErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If
            gf_LoadReport = False

            ' Alerts are switched off first so no prompt holds up closing the workbook and Excel.
            xlApp.DisplayAlerts = False
            gf_KillExcelProcess(xlApp, xlWb)
        End Try
    End Function

    ''' <summary>
    ''' Builds schema only: eight empty tables with fixed column names and types and no rows.
    ''' Because dsExport is ByRef, the caller's variable ends up pointing at the new DsExport
    ''' instance.
    ''' </summary>
    Private Sub gf_BuildExportDatatable(ByRef dsExport As DataSet)
        Dim dt As DataTable
        Dim dtManualGroup As DataTable
        Dim dtManualEntity As DataTable

        Dim dtMVGroup As DataTable
        Dim dtMVEntity As DataTable

        Dim dtTrfGroup As DataTable
        Dim dtTrfEntity As DataTable
        Dim dtTrfL4 As DataTable

        Try
            dsExport = New DataSet("DsExport")
            ' Tables are added in this order: Export1 to Export3 for manual journal data, Export4
            ' to Export6 for intercompany transfers, and Export7 and Export8 for the MV data.
            dt = dsExport.Tables.Add("Export1")
            dtManualGroup = dsExport.Tables.Add("Export2")
            dtManualEntity = dsExport.Tables.Add("Export3")
            dtTrfGroup = dsExport.Tables.Add("Export4")
            dtTrfEntity = dsExport.Tables.Add("Export5")
            dtTrfL4 = dsExport.Tables.Add("Export6")
            dtMVGroup = dsExport.Tables.Add("Export7")
            dtMVEntity = dsExport.Tables.Add("Export8")


            With dt '----Manual Journal
                .Columns.Add("MainCategoryCode", GetType(String))
                .Columns.Add("MainCategory", GetType(String))
                .Columns.Add("SubCategoryCode", GetType(String))
                .Columns.Add("SubCategory", GetType(String))
                .Columns.Add("CFHeaderCode", GetType(String))
                .Columns.Add("CFHeader", GetType(String))
                .Columns.Add("TransactionHeaderCode", GetType(String))
                .Columns.Add("TransactionHeader", GetType(String))
                .Columns.Add("Amount", GetType(Double))
            End With

            With dtManualGroup '----Manual Journal
                .Columns.Add("MainCategoryCode", GetType(String))
                .Columns.Add("MainCategory", GetType(String))
                .Columns.Add("SubCategoryCode", GetType(String))
                .Columns.Add("SubCategory", GetType(String))
                .Columns.Add("CFHeaderCode", GetType(String))
                .Columns.Add("CFHeader", GetType(String))
                .Columns.Add("TransactionHeaderCode", GetType(String))
                .Columns.Add("TransactionHeader", GetType(String))
                .Columns.Add("Amount", GetType(Double))
                ' Rate and EquityRate are String columns, while Amount is Double.
                .Columns.Add("Rate", GetType(String))
                .Columns.Add("EquityRate", GetType(String))
            End With

            ' Export3 has the same code and description columns as Export2 but no Amount, Rate or
            ' EquityRate.
            With dtManualEntity '----Manual Journal
                .Columns.Add("MainCategoryCode", GetType(String))
                .Columns.Add("MainCategory", GetType(String))
                .Columns.Add("SubCategoryCode", GetType(String))
                .Columns.Add("SubCategory", GetType(String))
                .Columns.Add("CFHeaderCode", GetType(String))
                .Columns.Add("CFHeader", GetType(String))
                .Columns.Add("TransactionHeaderCode", GetType(String))
                .Columns.Add("TransactionHeader", GetType(String))
            End With

            With dtTrfGroup '----Intercompany
                .Columns.Add("DrAcctCode", GetType(String))
                .Columns.Add("DrAcctDesc", GetType(String))
                .Columns.Add("CrAcctCode", GetType(String))
                .Columns.Add("CrAcctDesc", GetType(String))
                .Columns.Add("Amount", GetType(Double))
            End With

            ' Export5 matches Export4 and adds the Rate and EquityRate string columns.
            With dtTrfEntity '----Intercompany
                .Columns.Add("DrAcctCode", GetType(String))
                .Columns.Add("DrAcctDesc", GetType(String))
                .Columns.Add("CrAcctCode", GetType(String))
                .Columns.Add("CrAcctDesc", GetType(String))
                .Columns.Add("Amount", GetType(Double))
                .Columns.Add("Rate", GetType(String))
                .Columns.Add("EquityRate", GetType(String))
            End With

            ' Export6 carries only an account code and description, with no amount.
            With dtTrfL4 '----Intercompany
                .Columns.Add("AcctCode", GetType(String))
                .Columns.Add("AcctDesc", GetType(String))
            End With

            ' Export7 and Export8 share the same layout, in which each Double amount is followed
            ' by its own EffectPosting string column.
            With dtMVGroup
                .Columns.Add("MainCategoryCode", GetType(String))
                .Columns.Add("MainCategory", GetType(String))
                .Columns.Add("SubCategoryCode", GetType(String))
                .Columns.Add("SubCategory", GetType(String))

                .Columns.Add("Amount", GetType(Double))
                .Columns.Add("EffectPostingOne", GetType(String))

                .Columns.Add("LocalAmount", GetType(Double))
                .Columns.Add("EffectPostingTwo", GetType(String))
            End With

            With dtMVEntity
                .Columns.Add("MainCategoryCode", GetType(String))
                .Columns.Add("MainCategory", GetType(String))
                .Columns.Add("SubCategoryCode", GetType(String))
                .Columns.Add("SubCategory", GetType(String))

                .Columns.Add("Amount", GetType(Double))
                .Columns.Add("EffectPostingOne", GetType(String))

                .Columns.Add("LocalAmount", GetType(Double))
                .Columns.Add("EffectPostingTwo", GetType(String))
            End With
        Catch ex As Exception

        End Try
    End Sub
End Class
