' Exports a cash flow entry reconciliation to an .xls workbook, then reshapes that workbook in
' Excel. The export covers one period, one sub-category, and either a group or a single entity.
' gf_ExportCFReconciliation drives the flow: it builds the file name from the group or entity
' short description, asks before overwriting, runs the reconciliation stored procedure, names its
' eight result tables by position, and passes them to the report component for the Excel export.
' gf_ChangeWorksheetName then reopens the file through Excel automation to add titles, rename
' sheets and freeze panes, and offers to open it. The export reads the lookups' selections
' directly, so the gf_Validate overloads are where empty criteria are caught.
Imports DrateTix
Imports System.Data.SqlClient
Imports MelbeTor
Imports Microsoft.Office.Interop

Public Class clsRptCFEntryReconciliationSupporting
    Inherits clsData
    ''' <summary>
    ''' Report component that renders the dataset into the Excel file in gf_ExportReport.
    ''' </summary>
    Dim gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Used only to look up the selected period's end date for the fourth title row on the
    ''' Reconciliation sheet.
    ''' </summary>
    Dim pclsPeriod As New clsPeriod
    ''' <summary>
    ''' Holds the answer to the "open the file now" prompt at the end of gf_ChangeWorksheetName.
    ''' </summary>
    Dim lngMessage As MsgBoxResult

#Region "Inhrits Function Declaration"
    ''' <summary>
    ''' The clsData overrides carry no logic here. The Boolean ones fall through and return False,
    ''' the VB default, and gf_RetrieveRecord returns Nothing. The report work is done by the
    ''' overloads and export functions below.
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

#End Region

    ''' <summary>
    ''' Sets up the main category lookup to list cash flow main categories 2 to 5 of the current
    ''' company, returning Description as the selected value. Errors go to the shared error handler,
    ''' and the function assigns no return value.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboMainCategory As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboMainCategory
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_MainCategoryCode,MainCategoryCode,Description FROM M_CashFlow_MainCategory WITH (NOLOCK)"
                ' The company code is concatenated into the filter text, so the lookup lists only
                ' categories whose GroupCode equals gCompanyCode.
                .WhereClause = "WHERE GroupCode='" & gCompanyCode & "' AND MainCategoryCode IN (2,3,4,5)"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks the report criteria in screen order and stops at the first missing one, marking only
    ''' that control, so at most one error icon shows at a time. Group and entity are alternatives:
    ''' the check fails only when both are empty. This matches the later code, which uses the group
    ''' when it has text and the entity otherwise.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboMainCategory As DrateTix.FMerge_LookUp, ByRef cboSubCategory As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Clearing first removes icons left by an earlier run, so a control that is now valid
            ' no longer shows an error.
            ErrorProvider.Clear()
            gf_Validate = True

            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidCFPeriod"))
                gf_Validate = False
                Exit Function
            End If

            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidCFGroup"))
                gf_Validate = False
                Exit Function
            End If

            If cboMainCategory.Text.Trim = "" Then
                ErrorProvider.SetError(cboMainCategory, clsError.resourcesError.GetString("InvalidCFMainCat"))
                gf_Validate = False
                Exit Function
            End If

            If cboSubCategory.Text.Trim = "" Then
                ErrorProvider.SetError(cboSubCategory, clsError.resourcesError.GetString("InvalidCFSubCat"))
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Validates the export folder box. An empty entry sets the error, moves focus to the box and
    ''' returns False. Any exception is passed to the error handler and also returns False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtLocation As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()
            If txtLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("LocationBlank"))
                txtLocation.Focus()
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Runs the whole export and returns False as soon as a step fails or the user declines to
    ''' overwrite, so later steps never run after a failure. The order matters: renaming needs the
    ''' filled dataset, and the worksheet pass needs the file that the export writes.
    ''' </summary>
    Public Function gf_ExportCFReconciliation(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef sLocation As String _
    , ByRef cboGroup As DrateTix.FMerge_LookUp _
    , ByRef cboEntity As DrateTix.FMerge_LookUp _
    , ByRef cboSubCategory As DrateTix.FMerge_LookUp _
    , ByRef cboPeriod As DrateTix.FMerge_LookUp _
    ) As Boolean

        Try
            gf_ExportCFReconciliation = True
            ErrorProvider.Clear()
            Dim dsReportData As New DataSet
            Dim strFromPeriod As String = cboPeriod.Text
            Dim strGroupEntity As String
            Dim strFilename As String
            ' Pads a one-character period to two characters, so "3" becomes "03" while "12" stays
            ' as is, giving the file name a two-digit period part.
            If strFromPeriod.Length = 1 Then
                strFromPeriod = "0" & strFromPeriod
            End If
            strGroupEntity = pf_RetrieveEntityGroupShortDesc(cboGroup, cboEntity)
            ' Example: short description ABC, period 03 and sub-category Loans give
            ' ABC_<CurrentYear>_03_CF_Recon_Loans_E before disallowed file-name characters are
            ' replaced. An empty short description makes the name start with an underscore.
            strFilename = strGroupEntity & "_" & CurrentYear & "_" & strFromPeriod & "_CF_Recon_" & cboSubCategory.Text & "_E"
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strFilename)
            ' Only an existing file with the same name triggers the overwrite prompt. Answering No
            ' ends the export with False and leaves the old file untouched.
            If System.IO.File.Exists(sLocation & "\" & strFilename & ".xls") = True Then
                If clsData.gf_ExportFilePrompt(strFilename & ".xls") = DialogResult.No Then
                    gf_ExportCFReconciliation = False
                    Exit Function
                End If
            End If

            If gf_ProcessData(cboPeriod, cboGroup, cboEntity, cboSubCategory, dsReportData) = False Then
                gf_ExportCFReconciliation = False
                Exit Function
            End If

            If gf_ChangeDataSetTableName(dsReportData) = False Then
                gf_ExportCFReconciliation = False
                Exit Function
            End If

            If gf_ExportReport(sLocation, strFilename, cboGroup, cboEntity, cboSubCategory, cboPeriod, dsReportData) = False Then
                gf_ExportCFReconciliation = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ExportCFReconciliation = False
        End Try
    End Function

    ''' <summary>
    ''' Finds the short description used as the file name prefix. With a group chosen it reads
    ''' M_Entity_Details by the group's Fin_Entity_Main_Code; otherwise it reads M_Entity_Main by
    ''' GroupId and the entity's code. It returns an empty string when no row comes back or any
    ''' error occurs, so the caller never sees an exception from here.
    ''' </summary>
    Public Function pf_RetrieveEntityGroupShortDesc(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp) As String
        Try
            pf_RetrieveEntityGroupShortDesc = ""
            Dim strSql As String = ""
            Dim dsCreated As New DataSet
            Dim paraGroupCode As New SqlParameter("@GroupCode", SqlDbType.NVarChar)
            Dim paraEntityCode As New SqlParameter("@EntityCode", SqlDbType.NVarChar)
            ' GroupId is sent as text because the parameter is NVarChar. The group branch's query
            ' does not reference it.
            paraGroupCode.Value = CStr(GroupId)
            If Not cboGroup.Text.Trim = "" Then
                strSql = "SELECT Short_Description FROM M_Entity_Details WITH (NOLOCK)" & _
                           " WHERE Fin_Entity_Main_Code = @EntityCode"
                paraEntityCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
            Else
                strSql = "SELECT Short_Description FROM M_Entity_Main WITH (NOLOCK)" & _
                           " WHERE Group_Code = @GroupCode" & _
                           " AND Fin_Entity_Main_Code = @EntityCode"
                paraEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            End If
            ' The values travel as SQL parameters rather than being joined into the query text.
            dsCreated = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSql, paraGroupCode, paraEntityCode)
            With dsCreated
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row is used if several match. A null
                            ' Short_Description makes CStr throw, and the Catch turns that into an
                            ' empty string.
                            pf_RetrieveEntityGroupShortDesc = CStr(.Rows(0)("Short_Description"))
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            pf_RetrieveEntityGroupShortDesc = ""
        End Try
    End Function

    ''' <summary>
    ''' Runs Finproc_Rpt_CashFlow_Entry_Reconciliation and returns its result sets through lDataSet.
    ''' Exactly one of sub-group and entity carries a code and the other is sent as 0, so the
    ''' procedure receives either a group or a single entity. Errors are shown as an exclamation
    ''' message and return False.
    ''' </summary>
    Private Function gf_ProcessData(ByRef cboFromPeriod As FMerge_LookUp _
    , ByRef cboGroup As FMerge_LookUp _
    , ByRef cboEntity As FMerge_LookUp _
    , ByRef cboSubCategory As FMerge_LookUp _
    , ByRef lDataSet As DataSet) As Boolean
        Try
            gf_ProcessData = True
            Dim paraGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paraSubGroupCode As New SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim paraEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            ' The parameter named @FinToPeriod carries the selected period code read from
            ' cboFromPeriod.
            Dim paraFromPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim paraSubCategory As New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)

            paraGroupCode.Value = GroupId
            If Not cboGroup.Text.Trim = "" Then
                paraSubGroupCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
                paraEntityCode.Value = 0
            Else
                paraSubGroupCode.Value = 0
                paraEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            End If
            ' Period and sub-category send the lookups' code columns, not their displayed text.
            paraFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paraSubCategory.Value = cboSubCategory.Text("Fin_SubCategoryCode")

            lDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_CashFlow_Entry_Reconciliation",
                                        paraGroupCode,
                                        paraSubGroupCode,
                                        paraEntityCode,
                                        paraFromPeriod,
                                        paraSubCategory)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ProcessData = False
        End Try
    End Function

    ''' <summary>
    ''' Names the procedure's result tables by position, so their order is part of the contract with
    ''' the stored procedure: index 0 is the reconciliation, 1 the beginning balances and 7 the end
    ''' balances. Any count other than exactly eight, including none, returns False, and the export
    ''' stops before a file is written.
    ''' </summary>
    Private Function gf_ChangeDataSetTableName(ByRef lDataSet As DataSet) As Boolean
        Try
            Dim i As Integer
            gf_ChangeDataSetTableName = True
            With lDataSet
                If .Tables.Count > 0 Then
                    If .Tables.Count = 8 Then
                        For i = 0 To .Tables.Count - 1
                            If i = 0 Then
                                .Tables(i).TableName = "dtExportRecon"
                            End If
                            If i = 1 Then
                                .Tables(i).TableName = "dtExportBegin"
                            End If
                            If i = 2 Then
                                .Tables(i).TableName = "dtExportCFMov"
                            End If
                            If i = 3 Then
                                .Tables(i).TableName = "dtExportCFTrf"
                            End If
                            If i = 4 Then
                                .Tables(i).TableName = "dtExportCFNonCash"
                            End If
                            If i = 5 Then
                                .Tables(i).TableName = "dtExportCFNCIAcq"
                            End If
                            If i = 6 Then
                                .Tables(i).TableName = "dtExportForex"
                            End If
                            If i = 7 Then
                                .Tables(i).TableName = "dtExportEnd"
                            End If
                        Next
                    Else
                        gf_ChangeDataSetTableName = False
                        Exit Function
                    End If
                Else
                    gf_ChangeDataSetTableName = False
                    Exit Function
                End If
            End With
        Catch ex As Exception
            gf_ChangeDataSetTableName = False
        End Try
    End Function

    ''' <summary>
    ''' Renders the renamed dataset through the report component to strFileName.xls under sLocation,
    ''' using CFTrans_ReconciliationReport.rdlc, then post-processes the workbook. It returns False
    ''' if the post-processing fails or anything throws.
    ''' </summary>
    Public Function gf_ExportReport(ByRef sLocation As String _
   , ByRef strFileName As String _
   , ByRef cboGroup As DrateTix.FMerge_LookUp _
   , ByRef cboEntity As DrateTix.FMerge_LookUp _
   , ByRef cboSubCategory As DrateTix.FMerge_LookUp _
   , ByRef cboPeriod As DrateTix.FMerge_LookUp _
   , ByRef lDSExport As DataSet)

        Try
            gf_ExportReport = True
            Dim RptView As New Microsoft.Reporting.WinForms.ReportViewer
            Dim strRptName As String = "CFTrans_ReconciliationReport.rdlc"
            Dim strDataSet As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim strRptTitle As String = "Cash Flow Reconcilaition Report"
            Dim strHeader As String = "ABC"
            Dim strAsAt As String = ""

            ' This call writes the .xls file that gf_ChangeWorksheetName reopens by joining the
            ' same folder and name. Both steps must therefore receive identical sLocation and
            ' strFileName values.
            gclsReport.gf_ExecuteExcel2ReportPara(RptView, lDSExport, strRptTitle, strDataSet, strRptName, strFileName, strHeader, strAsAt, sLocation)

            If gf_ChangeWorksheetName(sLocation, strFileName, cboGroup, cboEntity, cboSubCategory, cboPeriod) = False Then
                gf_ExportReport = False
                Exit Function
            End If

        Catch ex As Exception
            Dim strErrorMsg As String = ex.Message

            ' A file-lock error caused by an open copy of the workbook is reworded into a plainer
            ' message. Other errors are shown as raised.
            If strErrorMsg.Contains("The process cannot access the file") And strErrorMsg.Contains("because it is being used by another process") Then
                strErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If

            gclsError.gf_ErrorHandler(strErrorMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportReport = False
        End Try
    End Function

    ''' <summary>
    ''' Reopens the exported workbook in a new Excel instance and reshapes its eight sheets in
    ''' place. It inserts titles above each data block, renames the sheets Reconciliation and A to
    ''' G, and freezes panes below the headings. The workbook is then saved, Excel is ended, and the
    ''' user is asked whether to open the file. On any error Excel is ended too and the function
    ''' returns False.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboSubCategory As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp) As Boolean
        ' A new Excel instance starts on every call, which is why both the success and error paths
        ' end it through gf_KillExcelProcess.
        Dim objExcel As Excel.Application = New Excel.ApplicationClass
        Dim objWorkbook As Excel.Workbook
        Dim objWorksheet As Excel.Worksheet
        Dim objProcess As System.Diagnostics.ProcessStartInfo
        Try
            gf_ChangeWorksheetName = True
            Dim strCurrentPeriod As Object = ""
            Dim strGroupEntityCode As String

            If Not cboGroup.Text.Trim = "" Then
                strGroupEntityCode = cboGroup.Text
            Else
                strGroupEntityCode = cboEntity.Text
            End If

            ' The label appended to the date line follows the cash flow year type: Year and
            ' Quarter get their own wording, and any other value falls back to (Current Period).
            If CashFlowTransactionYearType = "Year" Then
                strCurrentPeriod = "(Current Year)"
            ElseIf CashFlowTransactionYearType = "Quarter" Then
                strCurrentPeriod = "(Current Quarter)"
            Else
                strCurrentPeriod = "(Current Period)"
            End If

            objWorkbook = objExcel.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")

            ' Sheets are fetched by the default names Sheet1 to Sheet8 from the export. A missing
            ' sheet throws and sends control to the Catch.
            Dim sheet1 As Excel.Worksheet = CType(objWorkbook.Sheets.Item("Sheet1"), Excel.Worksheet)
            With sheet1
                ' Each insert at a row pushes existing content down, so four title rows plus a
                ' blank fifth row move the original first row to row 6.
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = strGroupEntityCode
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(2, 1) = "Cash Flow (Entry) Reconciliation Report"
                .Cells(2, 1).Font.Bold = True
                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Cells(3, 1) = cboSubCategory.Text
                .Cells(3, 1).Font.Bold = True
                .Range("A4").EntireRow.Insert()
                .Range("A4").EntireRow.WrapText = False
                ' Row 4 joins the PLReport resource text, the period's end date in dd MMMM yyyy
                ' form, and the year-type label. The end date comes from pclsPeriod using the
                ' period code.
                .Cells(4, 1) = (clsError.resourcesError.GetString("PLReport")) & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(CInt(cboPeriod.Text("Fin_Period_Code")), "EndDate")), "dd MMMM yyyy") & " " & strCurrentPeriod
                .Cells(4, 1).Font.Bold = True
                .Range("A5").EntireRow.Insert()
                .Range("A5").EntireRow.WrapText = False
                ' After this rename the old name Sheet1 no longer exists, so later code refers to
                ' the sheet through sheet1, as the freeze-pane loop does.
                .Name = "Reconciliation"
            End With

            Dim sheet2 As Excel.Worksheet = CType(objWorkbook.Sheets.Item("Sheet2"), Excel.Worksheet)
            With sheet2
                ' On each detail sheet the first exported row is deleted before inserting. That
                ' leaves two title rows and a blank third row, with the remaining exported rows
                ' starting at row 4.
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = cboSubCategory.Text
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(2, 1) = "As at beginning of the period"
                .Cells(2, 1).Font.Bold = True
                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                ' The headings of Sheet2 to Sheet8 follow the same order as the table names set in
                ' gf_ChangeDataSetTableName, from beginning balances through to end balances.
                .Name = "A"
            End With
            Dim sheet3 As Excel.Worksheet = CType(objWorkbook.Sheets.Item("Sheet3"), Excel.Worksheet)
            With sheet3
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = cboSubCategory.Text
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(2, 1) = "Cash Flow Movement Data"
                .Cells(2, 1).Font.Bold = True
                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Name = "B"
            End With
            Dim sheet4 As Excel.Worksheet = CType(objWorkbook.Sheets.Item("Sheet4"), Excel.Worksheet)
            With sheet4
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = cboSubCategory.Text
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(2, 1) = "Transfer In/Out Data"
                .Cells(2, 1).Font.Bold = True
                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Name = "C"
            End With
            Dim sheet5 As Excel.Worksheet = CType(objWorkbook.Sheets.Item("Sheet5"), Excel.Worksheet)
            With sheet5
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = cboSubCategory.Text
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(2, 1) = "Non-Cash, Finance & Investment (Income)/Expenses Items - Data"
                .Cells(2, 1).Font.Bold = True
                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Name = "D"
            End With
            Dim sheet6 As Excel.Worksheet = CType(objWorkbook.Sheets.Item("Sheet6"), Excel.Worksheet)
            With sheet6
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = cboSubCategory.Text
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(2, 1) = "NCI/Acq/Disp Data"
                .Cells(2, 1).Font.Bold = True
                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Name = "E"
            End With
            Dim sheet7 As Excel.Worksheet = CType(objWorkbook.Sheets.Item("Sheet7"), Excel.Worksheet)
            With sheet7
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = cboSubCategory.Text
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(2, 1) = "Forex Difference"
                .Cells(2, 1).Font.Bold = True
                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Name = "F"
            End With
            Dim sheet8 As Excel.Worksheet = CType(objWorkbook.Sheets.Item("Sheet8"), Excel.Worksheet)
            With sheet8
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = cboSubCategory.Text
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(2, 1) = "As at end of the period"
                .Cells(2, 1).Font.Bold = True
                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Name = "G"
            End With

            ' Freeze panes act on the active window, so each sheet is activated and a cell
            ' selected first. Freezing at A7 keeps rows 1 to 6 visible on the Reconciliation
            ' sheet, and freezing at A5 keeps rows 1 to 4 visible on the others.
            For Each objWorksheet In objWorkbook.Worksheets
                objWorksheet.Activate()
                objExcel.ActiveWindow.DisplayGridlines = True
                If objWorksheet.Name = sheet1.Name Then
                    objWorksheet.Range("A7").Select()
                Else
                    objWorksheet.Range("A5").Select()
                End If
                objExcel.ActiveWindow.FreezePanes = True
            Next

            ' Selecting sheet1 before saving makes the Reconciliation sheet the one shown when the
            ' file is next opened.
            sheet1.Select()
            ' Alerts are turned off so the save does not wait on an Excel dialog in an instance
            ' the user cannot see.
            objExcel.DisplayAlerts = False
            objWorkbook.Save()
            clsExtended.gf_KillExcelProcess(objExcel, objWorkbook)
            ' The prompt is shown after this Excel instance has ended, so answering Yes opens the
            ' file through the shell's association for .xls.
            lngMessage = MessageBox.Show(clsError.resourcesError.GetString("OpenExcelFile"), Application.ProductName & " " & Application.ProductVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
            objProcess = New System.Diagnostics.ProcessStartInfo
            If lngMessage = MsgBoxResult.Yes Then
                objProcess.UseShellExecute = True
                objProcess.FileName = strExportPath & "\" & strFileName & ".xls"
                System.Diagnostics.Process.Start(objProcess)
            End If
        Catch ex As Exception
            gf_ChangeWorksheetName = False
            ' Excel is ended before the message is shown, so no hidden instance stays running
            ' while the dialog is open.
            objExcel.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(objExcel, objWorkbook)
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
        End Try
    End Function

End Class
