' Builds a sub-group cash-flow acquisition and disposal Excel template from database data.
' gf_IntializeForm fills the group and period lookups, and gf_Validate checks the screen inputs.
' gf_ExportTemplate then calls gf_ClearDatatable to rebuild the columns of the six tables held in
' lDSExport, and gf_InitializeExcel to fill them. It passes the dataset to gf_ExecuteExcel, opens
' the resulting .xls through Excel interop, then renames, formats and saves its sheets and records
' an audit entry. The column rebuild must come before the fill, because the fill writes rows by
' column name into those same shared tables.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports RalviRel
Imports FMergeBusiness

Public Class clsTrxCFSubGroupAcqDispExport
    Inherits FMergeBusiness.clsData

#Region "Declare Variables"

    ''' <summary>
    ''' Used only to hand the filled export dataset and report settings to gf_ExecuteExcel, which
    ''' produces the workbook.
    ''' </summary>
    Dim pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    ''' <summary>
    ''' Used only to get the fiscal-period suffix for the default export file name.
    ''' </summary>
    Dim pclsCommonUseCode As New clsCommonUseCode

    ''' <summary>
    ''' Names given to Sheet1 through Sheet6 of the generated workbook, in the same order as the six
    ''' tables added to lDSExport below.
    ''' </summary>
    Public strAcqWsName As String = "Sub-Group_Acq"
    Public strDispWsName As String = "Sub-Group_Disp"
    Private strCOAListWsName As String = "COA_List"
    Public strGainLossDispExWsName As String = "Sub-Group_ExRes_DispSubsi"
    Private strCOAEXListWsName As String = "COA_EX_List"
    Private strEntityListWsName As String = "Entity_List"

    ''' <summary>
    ''' One dataset per instance holds all six export tables, and it is reused on every export.
    ''' gf_InitializeExcel finds the tables by these names, so renaming a table here means changing
    ''' the lookups there as well.
    ''' </summary>
    Dim lDSExport As New DataSet("DsExport")
    Dim dtExportAcq As DataTable = lDSExport.Tables.Add("dtExportAcq")
    Dim dtExportDisp As DataTable = lDSExport.Tables.Add("dtExportDisp")
    Dim dtExportCOAList As DataTable = lDSExport.Tables.Add("dtExportCOAList")
    Dim dtExportGainLossDispEx As DataTable = lDSExport.Tables.Add("dtExportGainLossDispEx")
    Dim dtExportEXCOAList As DataTable = lDSExport.Tables.Add("dtExportEXCOAList")
    Dim dtExportEntityList As DataTable = lDSExport.Tables.Add("dtExportEntityList")

    ''' <summary>
    ''' Copied from clsData when the form is initialised and shown in the period label.
    ''' </summary>
    Public pgCashFlowTransactionYearType As String
#End Region


#Region "User Define Function"

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    Public Overloads Function gf_IntializeForm(ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                    ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                    ByRef lblPeriod As Label) As Boolean
        Try

            ' The year type is cached first so the label shows it even if the lookup setup below
            ' fails.
            pgCashFlowTransactionYearType = clsData.CashFlowTransactionYearType

            With cboGroup
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " & _
                             " FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) " & _
                             "ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                ' Only entities of the current group flagged IsGroup='True' are offered, so the
                ' user picks a sub-group rather than an ordinary entity.
                .WhereClause = "Where M_Entity_Main.Group_Code='" & clsData.GroupId & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                ' The lookup returns Description, so cboGroup.Text is the sub-group's description,
                ' and that text later goes into the default file name.
                .ReturnValue = "Description"
            End With

            lblPeriod.Text = pgCashFlowTransactionYearType

            clsExtended.gf_retrieveCashFlowLookUpPeriod(cboPeriod, "")

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                ByRef chkDefaultName As CheckBox, _
                                ByRef txtFileName As DrateTix.FMerge_TextBox) As Boolean

        Try
            gf_Validate = True
            ' Old error icons are cleared first, so only the failure found by this call is shown.
            ErrorProvider.Clear()

            ' Checks run in order: period, then location, then file name. Exit Try stops at the
            ' first failure, so at most one control is flagged per call.
            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError((cboPeriod), clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Try

            ElseIf txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError((txtDefaultLoc), clsError.resourcesError.GetString("LocationBlank"))
                gf_Validate = False
                Exit Try

            ElseIf chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                ErrorProvider.SetError((txtFileName), clsError.resourcesError.GetString("InvalidFileName"))
                gf_Validate = False
                Exit Try

            End If

        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

    ''' <summary>
    ''' Empties every row and column of the six tables and re-adds their schema, so each export
    ''' starts from a known layout. All columns are String, so amounts reach the workbook as text,
    ''' and the number formats are applied in Excel afterwards.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportAcq.Rows.Clear()
            dtExportAcq.Columns.Clear()
            dtExportDisp.Rows.Clear()
            dtExportDisp.Columns.Clear()
            dtExportCOAList.Rows.Clear()
            dtExportCOAList.Columns.Clear()
            dtExportGainLossDispEx.Rows.Clear()
            dtExportGainLossDispEx.Columns.Clear()
            dtExportEXCOAList.Rows.Clear()
            dtExportEXCOAList.Columns.Clear()
            dtExportEntityList.Rows.Clear()
            dtExportEntityList.Columns.Clear()

            ' The acquisition, disposal and exchange-reserve disposal tables share this six-column
            ' layout, and gf_InitializeExcel fills all three the same way.
            With dtExportAcq
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Level4", GetType(String))
                .Columns.Add("Amt", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("SortSeq", GetType(String))
                .Columns.Add("SourceNo", GetType(String))
            End With

            With dtExportDisp
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Level4", GetType(String))
                .Columns.Add("Amt", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("SortSeq", GetType(String))
                .Columns.Add("SourceNo", GetType(String))
            End With

            ' The two account listings share an AccCode/AccDesc layout; the entity listing has its
            ' own two columns.
            With dtExportCOAList
                .Columns.Add("AccCode", GetType(String))
                .Columns.Add("AccDesc", GetType(String))
            End With

            With dtExportGainLossDispEx
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Level4", GetType(String))
                .Columns.Add("Amt", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("SortSeq", GetType(String))
                .Columns.Add("SourceNo", GetType(String))
            End With

            With dtExportEXCOAList
                .Columns.Add("AccCode", GetType(String))
                .Columns.Add("AccDesc", GetType(String))
            End With

            With dtExportEntityList
                .Columns.Add("Entity", GetType(String))
                .Columns.Add("Short_Desc", GetType(String))
            End With

        Catch ex As Exception

        End Try
    End Sub

    Public Function gf_ExportTemplate(ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                      ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                       ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                       ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                        ByRef chkDefaultName As CheckBox, _
                                        ByRef chkWithRecord As CheckBox, _
                                        ByRef sFormName As String) As Boolean
        ' Excel is started before the Try block so every exit path can pass it to
        ' gf_KillExcelProcess. excelWorkBook stays Nothing until the generated file is opened.
        Dim excelApplication As New Excel.Application
        Dim excelWorkBook As Excel.Workbook = Nothing
        Dim excelWorkSheet As Excel.Worksheet
        Dim rptViewer As Microsoft.Reporting.WinForms.ReportViewer

        Try
            gf_ExportTemplate = True

            Dim strDefaultLoc, strTemplateName, strFileName, strRdlcFileName, strDataSet, strTempFileName As String
            Dim strFromPath As String = ""
            Dim intResult As DialogResult
            Dim excelAcqSheet, excelDispSheet, excelCOAListSheet, excelGainLossDispExSheet, excelCOAEXListSheet, excelEntityListSheet As Excel.Worksheet

            strDefaultLoc = txtDefaultLoc.Text.Trim
            strFromPath = ""
            ' These report settings are passed unchanged to gf_ExecuteExcel; strFromPath stays
            ' empty.
            rptViewer = New Microsoft.Reporting.WinForms.ReportViewer
            strRdlcFileName = "CF_SubGroup_Info_Export_Template.rdlc"
            strDataSet = "DS_Temp_Rpt_QuanliyingSummary"
            strTemplateName = "TemplateReport"
            strTempFileName = "ABC"

            ' The schema must be rebuilt before the fill, because gf_InitializeExcel adds rows by
            ' column name.
            gf_ClearDatatable()
            ' A failed fill shows a generic message, closes Excel while the workbook is still
            ' Nothing, and returns False before any file is written.
            If gf_InitializeExcel(chkWithRecord.Checked, cboPeriod, cboGroup) = False Then
                gclsError.gf_ErrorHandler("Error occur while rerieve export data", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                gf_ExportTemplate = False
                excelApplication.DisplayAlerts = False
                clsExtended.gf_KillExcelProcess(excelApplication, excelWorkBook)
                Exit Function
            End If

            ' ***Define the excel name ******
            strFileName = txtFileName.Text.Trim
            ' With no name given, the group description, current year and period suffix are
            ' joined. For group text "G1" the name starts "CF Sub-group Info AcqDisp_G1_",
            ' followed by the year, "_" and the period suffix.
            If strFileName = "" Then
                strFileName = "CF Sub-group Info AcqDisp_" & cboGroup.Text.Trim & "_" & clsData.CurrentYear & "_" & pclsCommonUseCode.gf_RetriveExportSelectedFiscalPeriod(cboPeriod)
            Else
                ' A trailing .xlsx and then .xls are removed, ignoring case, because ".xls" is
                ' appended later. For example, "Report.XLSX" becomes "Report", and "a.xls.xlsx"
                ' becomes "a.xls" after the first pass and "a" after the second.
                Dim sPattern As String = strFileName
                sPattern = Regex.Replace(sPattern, "\.xlsx$", "", RegexOptions.IgnoreCase)

                'ValidateInput if  .xls into file
                sPattern = Regex.Replace(sPattern, "\.xls$", "", RegexOptions.IgnoreCase)
                strFileName = sPattern
            End If

            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strFileName)


            ' Check the file Exists or not in the selected Folder
            If System.IO.File.Exists(strDefaultLoc & "\" & strFileName & ".xls") = True Then
                intResult = gclsError.gf_DialogResult("OverWriteExcel")
                If intResult <> DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    excelApplication.DisplayAlerts = False
                    clsExtended.gf_KillExcelProcess(excelApplication, excelWorkBook)

                    gf_ExportTemplate = False
                    Exit Try
                End If
            End If

            ' The next step opens strDefaultLoc\strFileName.xls, so this call must leave the
            ' rendered file at exactly that path.
            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, rptViewer, lDSExport, strTemplateName, strDataSet, strRdlcFileName, strFileName, strTempFileName, strFromPath, strDefaultLoc)

            ' ***Remove Unwanted Unit in Preview Template
            excelWorkBook = excelApplication.Workbooks.Open(strDefaultLoc & "\" & strFileName & ".xls")

            ' Sheets are found by their default names. The acquisition sheet loses column G, while
            ' the other sheets below lose their first row instead.
            excelAcqSheet = excelWorkBook.Sheets.Item("Sheet1")
            With excelAcqSheet
                Dim oRng As Excel.Range
                oRng = .Columns("G")
                oRng.Select()
                oRng.Delete()

                .Range("A1", "A1").Select()
                ' Rows 2 to 10000 are formatted, leaving row 1 untouched. Columns A–B are text
                ' ("@"), so values entered there later stay text. Column C shows two decimals and
                ' column D six; for example, 1234567.5 shows as 1,234,567.50 in C and 0.5 shows as
                ' 0.500000 in D.
                .Range("A2", "B10000").NumberFormat = "@"
                .Range("C2", "C10000").NumberFormat = "###,###,###,###,###,##0.00"
                .Range("D2", "D10000").NumberFormat = "###,###,###,###,###,##0.000000"

                .Name = strAcqWsName
                ' Only the three movement sheets get tab colour index 6; the listing sheets keep
                ' the default tab.
                .Tab.ColorIndex = 6
            End With

            excelDispSheet = excelWorkBook.Sheets.Item("Sheet2")
            With excelDispSheet
                ' Unlike the acquisition sheet, the disposal sheet removes its first row and keeps
                ' every column.
                .Range("A1", "A1").EntireRow.Delete()

                .Range("A2", "B10000").NumberFormat = "@"
                .Range("C2", "C10000").NumberFormat = "###,###,###,###,###,##0.00"
                .Range("D2", "D10000").NumberFormat = "###,###,###,###,###,##0.000000"

                .Name = strDispWsName
                .Tab.ColorIndex = 6
            End With

            excelCOAListSheet = excelWorkBook.Sheets.Item("Sheet3")
            With excelCOAListSheet
                ' Deleting row 1 and then inserting two rows moves the original second row down to
                ' row 3. This leaves a bold title in row 1 and a blank row 2 above the listing.
                .Range("A1", "A1").EntireRow.Delete()

                .Name = strCOAListWsName

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Chart of Account Listing"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
            End With

            excelGainLossDispExSheet = excelWorkBook.Sheets.Item("Sheet4")
            With excelGainLossDispExSheet
                .Range("A1", "A1").EntireRow.Delete()

                .Range("A2", "B10000").NumberFormat = "@"
                .Range("C2", "C10000").NumberFormat = "###,###,###,###,###,##0.00"

                .Name = strGainLossDispExWsName
                .Tab.ColorIndex = 6
            End With

            excelCOAEXListSheet = excelWorkBook.Sheets.Item("Sheet5")
            With excelCOAEXListSheet
                ' Uses the same delete-then-insert-twice sequence as the COA list, so the listing
                ' starts at row 3 under its title.
                .Range("A1", "A1").EntireRow.Delete()

                .Name = strCOAEXListWsName

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Sub-Group Ex Reserve Chart of Account Listing"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
            End With

            excelEntityListSheet = excelWorkBook.Sheets.Item("Sheet6")
            With excelEntityListSheet
                ' Uses the same title layout again for the entity listing.
                .Range("A1", "A1").EntireRow.Delete()

                .Name = strEntityListWsName

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Entity - Listing"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
            End With

            ' DisplayGridlines belongs to the window, not the sheet, so each sheet is activated in
            ' turn to switch gridlines on. The loop leaves the last sheet active, which is why the
            ' acquisition sheet is selected again before saving.
            For Each excelWorkSheet In excelWorkBook.Worksheets
                excelWorkSheet.Activate()
                excelApplication.ActiveWindow.DisplayGridlines = True
            Next

            Dim strRange As String

            ' Only the three movement sheets get a frozen pane, each at C2; the listing sheets are
            ' left unfrozen.
            strRange = "C2"
            clsExtended.gf_FreezePanel(strRange, excelAcqSheet, excelApplication, excelWorkBook)

            strRange = "C2"
            clsExtended.gf_FreezePanel(strRange, excelDispSheet, excelApplication, excelWorkBook)

            strRange = "C2"
            clsExtended.gf_FreezePanel(strRange, excelGainLossDispExSheet, excelApplication, excelWorkBook)
            ' Set active worksheet 
            excelAcqSheet.Select()

            ' Saves over the same .xls that was opened, and this must happen before Excel is
            ' closed on the next line.
            excelWorkBook.Save()

            ' Excel is closed on the success path too, so no instance stays running after the
            ' export.
            clsExtended.gf_KillExcelProcess(excelApplication, excelWorkBook)

            'Save to Audit Trail
            If clsExtended.gf_AuditTrialInsert(sFormName, strFileName, "", "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") = False Then
                gf_ExportTemplate = False
                Exit Try
            End If

        Catch ex As Exception
            ' The .NET message for a locked file is recognised by two fragments and replaced with
            ' a shorter one. Every exception is then shown, Excel is closed, and the function
            ' returns False.
            Dim exstr As String
            exstr = ex.Message
            If exstr.Contains("The process cannot access the file") And exstr.Contains("because it is being used by another process") Then
                exstr = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(exstr, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportTemplate = False
            excelApplication.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(excelApplication, excelWorkBook)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Fills the six export tables. The three movement tables are filled from the stored procedure
    ''' only when blnWithRecord is True; otherwise they keep their columns but no rows. The COA
    ''' list, exchange-reserve COA list and entity list are always queried. The function returns
    ''' False when the procedure gives no result sets or a count other than three, or on any
    ''' exception.
    ''' </summary>
    Private Function gf_InitializeExcel(ByRef blnWithRecord As Boolean, _
                                        ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef cboGroup As DrateTix.FMerge_LookUp) As Boolean
        Try
            gf_InitializeExcel = True

            Dim dsExecuteDataSet As New DataSet
            Dim dtDataExportAcq As DataTable = New DataTable
            Dim dtDataExportDisp As DataTable = New DataTable
            Dim dtDataExportCOAList As DataTable = New DataTable
            Dim dtDataExportGainLossDispEx As DataTable = New DataTable
            Dim dtDataExportEXCOAList As DataTable = New DataTable
            Dim dtDataExportEntityList As DataTable = New DataTable
            Dim intLoop As Integer
            Dim sSQLStr As String
            Dim sParamName As SqlParameter, sParamPeriod As SqlParameter, sParamGroup As SqlParameter
            Dim strSPName As String

            ' lDSExport always holds the six tables added when the class is created, so these name
            ' lookups replace the new DataTables declared above with the shared ones.
            With lDSExport
                If .Tables.Count > 0 Then
                    dtDataExportAcq = .Tables(.Tables.IndexOf("dtExportAcq"))
                    dtDataExportDisp = .Tables(.Tables.IndexOf("dtExportDisp"))
                    dtDataExportCOAList = .Tables(.Tables.IndexOf("dtExportCOAList"))
                    dtDataExportGainLossDispEx = .Tables(.Tables.IndexOf("dtExportGainLossDispEx"))
                    dtDataExportEXCOAList = .Tables(.Tables.IndexOf("dtExportEXCOAList"))
                    dtDataExportEntityList = .Tables(.Tables.IndexOf("dtExportEntityList"))
                End If
            End With

            ' Rows are cleared here too, so the fill starts empty however the tables were left.
            dtDataExportAcq.Rows.Clear()
            dtDataExportDisp.Rows.Clear()
            dtDataExportCOAList.Rows.Clear()
            dtDataExportGainLossDispEx.Rows.Clear()
            dtDataExportEXCOAList.Rows.Clear()
            dtDataExportEntityList.Rows.Clear()

            If blnWithRecord = True Then
                strSPName = "Movement_CashFlow_SubGroup_Info_Export"

                ' All three parameters are Int. The group comes from clsData.GroupId, while the
                ' sub-group and period are read from the lookups' Fin_Entity_Main_Code and
                ' Fin_Period_Code columns.
                sParamGroup = New SqlParameter("@GroupCode", SqlDbType.Int)
                sParamName = New SqlParameter("@SubGroupCode", SqlDbType.Int)
                sParamPeriod = New SqlParameter("@FinPeriodCode", SqlDbType.Int)

                sParamGroup.Value = clsData.GroupId
                sParamName.Value = cboGroup.Text("Fin_Entity_Main_Code")
                sParamPeriod.Value = cboPeriod.Text("Fin_Period_Code")

                dsExecuteDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSPName, _
                                                                                    sParamGroup, sParamName, sParamPeriod)

                With dsExecuteDataSet
                    If .Tables.Count > 0 Then
                        ' The procedure must return exactly three result sets, renamed by position
                        ' to acquisitions, disposals and exchange-reserve disposals. Any other
                        ' count returns False at once, and the export stops with a message.
                        If .Tables.Count = 3 Then
                            For intLoop = 0 To .Tables.Count - 1
                                If intLoop = 0 Then .Tables(intLoop).TableName = "dtblAcq"
                                If intLoop = 1 Then .Tables(intLoop).TableName = "dtblDisp"
                                If intLoop = 2 Then .Tables(intLoop).TableName = "dtblGainLossDispEx"
                            Next
                        Else
                            gf_InitializeExcel = False
                            Exit Function
                        End If
                    Else
                        gf_InitializeExcel = False
                        Exit Function
                    End If
                End With

                ' Each procedure row is copied field by field into the String export columns. The
                ' source column Entity goes into Description, and every other column keeps its
                ' name; a missing source column raises an exception, which makes the function
                ' return False.
                With dsExecuteDataSet
                    If .Tables.Count > 0 Then
                        Dim dtblAcq As DataTable = .Tables(.Tables.IndexOf("dtblAcq"))

                        If dtblAcq.Rows.Count > 0 Then
                            For intLoop = 0 To dtblAcq.Rows.Count - 1
                                Dim dr As DataRow = dtDataExportAcq.NewRow()
                                dr("COA_Code") = dtblAcq.Rows(intLoop)("COA_Code")
                                dr("Level4") = dtblAcq.Rows(intLoop)("Level4")
                                dr("Amt") = dtblAcq.Rows(intLoop)("Amt")
                                dr("Description") = dtblAcq.Rows(intLoop)("Entity")
                                dr("SortSeq") = dtblAcq.Rows(intLoop)("SortSeq")
                                dr("SourceNo") = dtblAcq.Rows(intLoop)("SourceNo")
                                dtDataExportAcq.Rows.Add(dr)
                            Next
                        End If
                    End If
                End With

                ' The disposal rows are copied the same way as the acquisition rows, into
                ' dtExportDisp.
                With dsExecuteDataSet
                    If .Tables.Count > 0 Then
                        Dim dtblDisp As DataTable = .Tables(.Tables.IndexOf("dtblDisp"))

                        If dtblDisp.Rows.Count > 0 Then
                            For intLoop = 0 To dtblDisp.Rows.Count - 1
                                Dim dr As DataRow = dtDataExportDisp.NewRow()
                                dr("COA_Code") = dtblDisp.Rows(intLoop)("COA_Code")
                                dr("Level4") = dtblDisp.Rows(intLoop)("Level4")
                                dr("Amt") = dtblDisp.Rows(intLoop)("Amt")
                                dr("Description") = dtblDisp.Rows(intLoop)("Entity")
                                dr("SortSeq") = dtblDisp.Rows(intLoop)("SortSeq")
                                dr("SourceNo") = dtblDisp.Rows(intLoop)("SourceNo")
                                dtDataExportDisp.Rows.Add(dr)
                            Next
                        End If
                    End If
                End With

                ' The exchange-reserve disposal rows are copied the same way, into
                ' dtExportGainLossDispEx.
                With dsExecuteDataSet
                    If .Tables.Count > 0 Then
                        Dim dtblGainLossDispEx As DataTable = .Tables(.Tables.IndexOf("dtblGainLossDispEx"))

                        If dtblGainLossDispEx.Rows.Count > 0 Then
                            For intLoop = 0 To dtblGainLossDispEx.Rows.Count - 1
                                Dim dr As DataRow = dtDataExportGainLossDispEx.NewRow()
                                dr("COA_Code") = dtblGainLossDispEx.Rows(intLoop)("COA_Code")
                                dr("Level4") = dtblGainLossDispEx.Rows(intLoop)("Level4")
                                dr("Amt") = dtblGainLossDispEx.Rows(intLoop)("Amt")
                                dr("Description") = dtblGainLossDispEx.Rows(intLoop)("Entity")
                                dr("SortSeq") = dtblGainLossDispEx.Rows(intLoop)("SortSeq")
                                dr("SourceNo") = dtblGainLossDispEx.Rows(intLoop)("SourceNo")
                                dtDataExportGainLossDispEx.Rows.Add(dr)
                            Next
                        End If
                    End If
                End With
            End If

            ' Get COA
            sSQLStr = "SELECT COA_Code, A.Description " & _
                                        "FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
                                        "     A.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
                                        "     INNER JOIN M_CashFlow_MainCategory C WITH (NOLOCK) ON B.Fin_MainCategoryCode = C.Fin_MainCategoryCode " & _
                                        "     INNER JOIN M_COA_LevelThree D WITH (NOLOCK) ON A.Fin_COA_LevelThree_Code = D.Fin_COA_LevelThree_Code " & _
                                        "     INNER JOIN M_COA_LevelTwo E WITH (NOLOCK) ON D.Fin_COA_LevelTwo_Code = E.Fin_COA_LevelTwo_Code " & _
                                        "     INNER JOIN M_COA_LevelOne F WITH (NOLOCK) ON E.Fin_COA_LevelOne_Code = F.Fin_COA_LevelOne_Code " & _
                                        "WHERE A.GroupCode = '" & clsData.GroupId & "' " & _
                                        "AND MainCategoryCode IN (1,2,3,4,5) " & _
                                        "AND Type = 'BS' " & _
                                        "ORDER BY COA_Code"
            ' An empty result is not a failure; the listing sheet is then left with only its
            ' header row.
            dsExecuteDataSet = clsConnection.gf_ExecuteDataset(sSQLStr)
            With dsExecuteDataSet
                If .Tables.Count > 0 Then
                    Dim dtblAccount As DataTable = .Tables(0)

                    If dtblAccount.Rows.Count > 0 Then
                        For intLoop = 0 To dtblAccount.Rows.Count - 1
                            Dim dr As DataRow = dtDataExportCOAList.NewRow()
                            dr("AccCode") = dtblAccount.Rows(intLoop)("COA_Code")
                            dr("AccDesc") = dtblAccount.Rows(intLoop)("Description")
                            dtDataExportCOAList.Rows.Add(dr)
                        Next
                    End If
                End If
            End With

            ' Get Ex Reserve COA
            sSQLStr = "SELECT COA_Code, A.Description " & _
                                        "FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                                        "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                                        "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                                        "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                                        "WHERE A.GroupCode = '" & clsData.GroupId & "' " & _
                                        "AND COA_LevelOne_Code = '55' " & _
                                        "ORDER BY COA_Code"
            dsExecuteDataSet = clsConnection.gf_ExecuteDataset(sSQLStr)

            With dsExecuteDataSet
                If .Tables.Count > 0 Then
                    Dim dtblAccount As DataTable = .Tables(0)

                    If dtblAccount.Rows.Count > 0 Then
                        For intLoop = 0 To dtblAccount.Rows.Count - 1
                            Dim dr As DataRow = dtDataExportEXCOAList.NewRow()
                            dr("AccCode") = dtblAccount.Rows(intLoop)("COA_Code")
                            dr("AccDesc") = dtblAccount.Rows(intLoop)("Description")
                            dtDataExportEXCOAList.Rows.Add(dr)
                        Next
                    End If
                End If
            End With

            ' Get Entity List
            sSQLStr = "SELECT Description, Short_Description " & _
                                        "FROM M_Entity_Main WITH (NOLOCK) " & _
                                        "WHERE Group_Code = '" & clsData.GroupId & "' " & _
                                        "ORDER BY Description"

            dsExecuteDataSet = clsConnection.gf_ExecuteDataset(sSQLStr)

            With dsExecuteDataSet
                If .Tables.Count > 0 Then
                    Dim dtblEntityList As DataTable = .Tables(0)

                    If dtblEntityList.Rows.Count > 0 Then
                        For intLoop = 0 To dtblEntityList.Rows.Count - 1
                            Dim dr As DataRow = dtDataExportEntityList.NewRow()
                            dr("Entity") = dtblEntityList.Rows(intLoop)("Description")
                            dr("Short_Desc") = dtblEntityList.Rows(intLoop)("Short_Description")
                            dtDataExportEntityList.Rows.Add(dr)
                        Next
                    End If
                End If
            End With

        Catch ex As Exception
            ' No message is shown here; gf_ExportTemplate reports the failure with its generic
            ' retrieve error.
            gf_InitializeExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Check batch process user can access to this batch process form or  not. 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            ' The initial True is always overwritten by the result of the permission check for the
            ' "ImpExpCFTemplate" form and the user's group.
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("ImpExpCFTemplate", clsData.UserGroupId)

        Catch ex As Exception
            ' A failure inside the check is reported and treated as no access.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
            Exit Function
        End Try
    End Function

#End Region

End Class
