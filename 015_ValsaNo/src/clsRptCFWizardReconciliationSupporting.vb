' Exports a cash flow wizard reconciliation report as an .xls workbook for a chosen group or
' entity, sub-category and period. gf_ExportCFReconciliation builds the file name and asks before
' reusing an existing file, then runs three steps in a fixed order. gf_ProcessData fills a DataSet
' from a stored procedure, gf_ChangeDataSetTableName names its fifteen tables, and gf_ExportReport
' renders the workbook. gf_ExportReport then calls gf_ChangeWorksheetName, which reopens the file
' through Excel interop to add headings, rename sheets, freeze panes, save and offer to open it.
' Each step reports success as True or False, and the first False stops the chain.
Option Explicit On
Imports Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports FMergeBusiness.clsError
Imports FMergeBusiness
Imports DrateTix
Imports DrateTix.FMerge_ComboBox
Imports DrateTix.FMerge_LookUp
Public Class clsRptCFWizardReconciliationSupporting
    Inherits clsData

    ''' <summary>
    ''' Supplies the group or entity short description that starts the export file name.
    ''' </summary>
    Dim pclsRptCFEntryReconciliationSupporting As New clsRptCFEntryReconciliationSupporting
    ''' <summary>
    ''' Only its gf_ExecuteExcel is used here, to render the DataSet into the .xls file through a
    ''' ReportViewer.
    ''' </summary>
    Dim pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    ''' <summary>
    ''' Looks up the period end date that is printed in the reconciliation sheet heading.
    ''' </summary>
    Dim pclsPeriod As New clsPeriod

    ''' <summary>
    ''' Class-level field that holds the answer to the "open the file?" prompt shown in
    ''' gf_ChangeWorksheetName.
    ''' </summary>
    Dim lngMessage As MsgBoxResult


    ''' <summary>
    ''' These overrides meet the clsData contract but never assign a result, so the Boolean ones
    ''' return False and gf_RetrieveRecord returns Nothing.
    ''' </summary>
    Public Overloads Overrides Function gf_DeleteRecord() As Boolean
        'To be override
    End Function
  
    Public Overloads Overrides Function gf_IntializeForm() As Boolean
        'To be override 
    End Function

    Public Overloads Overrides Function gf_RetrieveRecord() As DataSet
        'To be override
    End Function
  
    Public Overloads Overrides Function gf_SaveRecord() As Boolean

        'To be override
    End Function

    Public Overloads Overrides Function gf_Validate() As Boolean

        'To be override
    End Function
    ''' <summary>
    ''' Checks that an export folder was entered. Whitespace counts as blank, so "   " fails. On
    ''' failure the error is pinned to the text box, which takes focus, and the function returns
    ''' False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtLocation As FMerge_TextBox) As Boolean

        Try

            ' Starts as True, so only the blank check or an exception can turn the result False.
            gf_Validate = True
            ' Clearing first removes any error icon left from an earlier failed attempt.
            ErrorProvider.Clear()

            If txtLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtLocation, resourcesError.GetString("LocationBlank"))
                txtLocation.Focus()
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception
            ' Any unexpected error is passed to the shared handler and counted as a failed
            ' validation.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function
    ''' <summary>
    ''' Entry point for the export. sLocation is expected to be an existing folder without a
    ''' trailing backslash, because "\" is added before the file name. Returns False on a declined
    ''' overwrite, a failed step or an exception.
    ''' </summary>
    Public Function gf_ExportCFReconciliation(ByRef ErrorProvider As ErrorProvider, ByRef sLocation As String, _
                                         ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                                         ByRef cboSubCategory As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp) As Boolean

        Dim lDialogResault As Windows.Forms.DialogResult
        Dim lDataSet As DataSet
        Dim strFileName As String
        Dim strPeriod As String
        Dim strEntityGroupName As String

        Try

            gf_ExportCFReconciliation = True
            ErrorProvider.Clear()
            ' gf_ProcessData replaces this empty DataSet through its ByRef parameter.
            lDataSet = New DataSet
            strPeriod = cboPeriod.Text

            ' Pads a one-digit period to two digits ("3" becomes "03"). Longer values such as "12"
            ' are kept as they are.
            If strPeriod.Length = 1 Then
                strPeriod = "0" & strPeriod
            End If

            strEntityGroupName = pclsRptCFEntryReconciliationSupporting.pf_RetrieveEntityGroupShortDesc(cboGroup, cboEntity)

            ' For example, short description "ABC", period "03" and sub-category "Cash" give
            ' "ABC_<CurrentYear>_03_CF_Recon_Cash_W". ".xls" is added wherever the name is used as
            ' a path.
            strFileName = strEntityGroupName & "_" & CurrentYear & "_" & strPeriod & "_CF_Recon_" & cboSubCategory.Text & "_W"

            ' Every later path, and the overwrite check, uses strFileName as it stands after this
            ' call.
            gs_ReplaceFileNameNotAllowSpecialChar(strFileName)

            ' Only an explicit No stops the export. Any other answer continues with the same file
            ' name.
            If System.IO.File.Exists(sLocation & "\" & strFileName & ".xls") Then
                lDialogResault = gf_ExportFilePrompt(strFileName & ".xls")
                If lDialogResault = Windows.Forms.DialogResult.No Then
                    gf_ExportCFReconciliation = False
                    Exit Function
                End If
            End If

            ' The order matters. Tables must exist before they can be renamed, and they are
            ' renamed before gf_ExportReport receives them.
            If gf_ProcessData(cboPeriod, cboGroup, cboEntity, cboSubCategory, lDataSet) = False Then
                gf_ExportCFReconciliation = False
                Exit Function
            End If
            If gf_ChangeDataSetTableName(lDataSet) = False Then
                gf_ExportCFReconciliation = False
                Exit Function
            End If
            If gf_ExportReport(sLocation, strFileName, cboGroup, cboEntity, cboSubCategory, cboPeriod, lDataSet) = False Then
                gf_ExportCFReconciliation = False
                Exit Function
            End If

        Catch ex As Exception
            ' An exception from any step that does not handle its own errors ends here and returns
            ' False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ExportCFReconciliation = False
        End Try
    End Function

    ''' <summary>
    ''' Runs the reconciliation stored procedure with five integer parameters and returns its result
    ''' sets through lDataSet. A False result means the procedure or the parameter reading threw,
    ''' and the error message has already been shown.
    ''' </summary>
    Private Function gf_ProcessData(ByRef cboFromPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                                    ByRef cboSubCategory As FMerge_LookUp, _
                                    ByRef lDataSet As DataSet) As Boolean
        Dim ParaGroup, ParaEntity, ParaSubGroup As SqlClient.SqlParameter
        Dim ParaFrom As SqlClient.SqlParameter
        Dim ParaSubCategory As SqlClient.SqlParameter

        Try
            gf_ProcessData = True


            ParaGroup = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ParaSubGroup = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            ParaEntity = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            ParaFrom = New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            ParaSubCategory = New SqlClient.SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)

            ' The group parameter always comes from the GroupId value, whatever is selected in the
            ' combos.
            ParaGroup.Value = GroupId
            ' A non-blank group selection takes precedence. In that case the entity code is sent
            ' as 0 even if an entity is also chosen. Otherwise the sub-group is 0 and the entity
            ' code is read from cboEntity.
            If cboGroup.Text.Trim <> "" Then
                ParaSubGroup.Value = cboGroup.Text("Fin_Entity_Main_Code")
                ParaEntity.Value = 0
            Else
                ParaSubGroup.Value = 0
                ParaEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            End If
            ' The period combo's Fin_Period_Code goes into @FinToPeriod. The caller passes
            ' cboPeriod as cboFromPeriod.
            ParaFrom.Value = cboFromPeriod.Text("Fin_Period_Code")
            ParaSubCategory.Value = cboSubCategory.Text("Fin_SubCategoryCode")

            ' Assigning here replaces the caller's DataSet object, because the parameter is ByRef.
            lDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_CashFlow_Wizard_Reconciliation", _
                                                                      ParaGroup, ParaSubGroup, ParaEntity, ParaFrom, ParaSubCategory)

        Catch ex As Exception
            ' Reports only the exception message, with an exclamation icon and an OK button.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ProcessData = False
        End Try

    End Function

    ''' <summary>
    ''' Renames the result sets by position to the names the export expects. Exactly 15 tables are
    ''' required. An empty DataSet or any other count returns False with no renaming and no message,
    ''' and the caller then stops silently.
    ''' </summary>
    Private Function gf_ChangeDataSetTableName(ByRef lDataSet As DataSet) As Boolean
        Dim i As Integer
        Try
            gf_ChangeDataSetTableName = True
            With lDataSet
                If .Tables.Count > 0 Then
                    ' For example, table 0 becomes dtExportRecon, table 6 becomes
                    ' dtExportCFTrf3Grp and table 14 becomes dtExportEnd.
                    If .Tables.Count = 15 Then
                        For i = 0 To .Tables.Count - 1
                            If i = 0 Then .Tables(i).TableName = "dtExportRecon"
                            If i = 1 Then .Tables(i).TableName = "dtExportBegin"
                            If i = 2 Then .Tables(i).TableName = "dtExportCFMov1"
                            If i = 3 Then .Tables(i).TableName = "dtExportCFMov2"
                            If i = 4 Then .Tables(i).TableName = "dtExportCFTrf1"
                            If i = 5 Then .Tables(i).TableName = "dtExportCFTrf2"
                            If i = 6 Then .Tables(i).TableName = "dtExportCFTrf3Grp"
                            If i = 7 Then .Tables(i).TableName = "dtExportCFTrf3Entity"
                            If i = 8 Then .Tables(i).TableName = "dtExportCFNonCash1"
                            If i = 9 Then .Tables(i).TableName = "dtExportCFNonCash2"
                            If i = 10 Then .Tables(i).TableName = "dtExportCFNCIAcq"
                            If i = 11 Then .Tables(i).TableName = "dtExportCFNCIMIPLGrp"
                            If i = 12 Then .Tables(i).TableName = "dtExportCFNCIMIPLEntity"
                            If i = 13 Then .Tables(i).TableName = "dtExportForex"
                            If i = 14 Then .Tables(i).TableName = "dtExportEnd"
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
            ' Exceptions are swallowed without a message. The caller only sees False.
            gf_ChangeDataSetTableName = False
        End Try
    End Function

    ''' <summary>
    ''' Declared without As, so it returns Object holding True or False. The caller compares that
    ''' result to False. Rendering and sheet formatting run in sequence, because the formatting step
    ''' reopens the file written here.
    ''' </summary>
    Public Function gf_ExportReport(ByRef sLocation As String, ByRef strFileName As String, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboSubCategory As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef lDSExport As DataSet)
        Dim lViewer As Microsoft.Reporting.WinForms.ReportViewer
        Dim strRDLCFilePath As String
        Dim strData As String
        Dim strTitle As String
        Dim strTopRight As String
        Dim strSheetName As String

        Try
            gf_ExportReport = True
            ' The sheet name is passed empty, while title, data source name, .rdlc file and
            ' top-right text are fixed values for this report.
            strSheetName = ""
            lViewer = New Microsoft.Reporting.WinForms.ReportViewer

            strRDLCFilePath = "CFTrans_ReconciliationReport.rdlc"
            strData = "DS_Temp_Rpt_QuanliyingSummary"
            strTitle = "Cash Flow Reconcilaition Report"
            strTopRight = "ABC"

            ' The leading True and these arguments are consumed by gf_ExecuteExcel. The formatting
            ' below expects the file it writes to contain sheets named Sheet1 to Sheet15.
            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, lViewer, lDSExport, strTitle, strData, strRDLCFilePath, strFileName, strTopRight, strSheetName, sLocation)

            ' Runs only after rendering returns without an exception. A False here stops the
            ' export, and the caller sees False.
            If gf_ChangeWorksheetName(sLocation, strFileName, cboGroup, cboEntity, cboSubCategory, cboPeriod) = False Then
                gf_ExportReport = False
                Exit Function
            End If
        Catch ex As Exception
            Dim strErr As String = ex.Message
            ' When both phrases of the file-in-use message are present, it is replaced with a
            ' shorter note that the Excel file is already open. Other messages are shown
            ' unchanged.
            If (strErr.Contains("The process cannot access the file") And strErr.Contains("because it is being used by another process")) = True Then
                strErr = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(strErr, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportReport = False
        End Try
    End Function
    ''' <summary>
    ''' Post-processes the rendered workbook in Excel. It adds heading rows, renames Sheet1 to
    ''' "Reconciliation" and Sheet2 to Sheet15 to "A" to "N", freezes the heading rows, saves, and
    ''' offers to open the file. The Excel instance is created at declaration, before the Try, so a
    ''' failure to start Excel propagates to gf_ExportReport's handler.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboSubCategory As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp) As Boolean

        Dim lApplication As Excel.Application = New Excel.ApplicationClass
        Dim lWorkbook As Excel.Workbook
        Dim lWorksheet As Excel.Worksheet
        Dim sInfo As ProcessStartInfo
        Dim strExportTitle As String
        Dim strGroupEntity As String

        Dim wksRecon As Excel.Worksheet
        Dim wksA As Excel.Worksheet
        Dim wksB As Excel.Worksheet
        Dim wksC As Excel.Worksheet
        Dim wksD As Excel.Worksheet
        Dim wksE As Excel.Worksheet
        Dim wksF As Excel.Worksheet
        Dim wksG As Excel.Worksheet
        Dim wksH As Excel.Worksheet
        Dim wksI As Excel.Worksheet
        Dim wksJ As Excel.Worksheet
        Dim wksK As Excel.Worksheet
        Dim wksL As Excel.Worksheet
        Dim wksM As Excel.Worksheet
        Dim wksN As Excel.Worksheet

        Try
            gf_ChangeWorksheetName = True
            strExportTitle = ""
            ' The sheet heading names the group when one is selected, otherwise the entity, using
            ' the same precedence as gf_ProcessData.
            If cboGroup.Text.Trim <> "" Then
                strGroupEntity = cboGroup.Text
            Else
                strGroupEntity = cboEntity.Text
            End If

            'Indicate selected year within PL and BS report
            If CashFlowTransactionYearType = "Year" Then
                strExportTitle = "(Current Year)"
            ElseIf CashFlowTransactionYearType = "Quarter" Then
                strExportTitle = "(Current Quarter)"
            Else
                strExportTitle = "(Current Period)"
            End If

            ' All headings start at row 1 and are written at ROWTOADD, ROWTOADD + 1 and so on.
            Const ROWTOADD As Integer = 1

            ' Opens the file that gf_ExecuteExcel just wrote, using the same folder, name and
            ' extension.
            lWorkbook = lApplication.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")

            ''Recon Worksheet''
            wksRecon = lWorkbook.Sheets.Item("Sheet1")

            ' Each insert at the top pushes the rendered content down one row. After five inserts,
            ' the original row 1 sits at row 6. Rows 1 to 4 hold the headings and row 5 is blank.
            With wksRecon
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                'Process Company Group
                .Cells(ROWTOADD, 1) = strGroupEntity
                .Cells(ROWTOADD, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(ROWTOADD + 1, 1) = "Cash Flow (Wizard) Reconciliation Report"
                .Cells(ROWTOADD + 1, 1).Font.Bold = True

                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                'Process Financial Category
                .Cells(ROWTOADD + 2, 1) = cboSubCategory.Text
                .Cells(ROWTOADD + 2, 1).Font.Bold = True

                .Range("A4").EntireRow.Insert()
                .Range("A4").EntireRow.WrapText = False
                ' The fourth heading is the "PLReport" resource text, the period end date
                ' formatted like "31 March" followed by the year, and the year-type label. It
                ' fails if the stored EndDate cannot be converted by CDate.
                .Cells(ROWTOADD + 3, 1) = resourcesError.GetString("PLReport") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(CInt(cboPeriod.Text("Fin_Period_Code")), "EndDate")), "dd MMMM yyyy") & " " & strExportTitle
                .Cells(ROWTOADD + 3, 1).Font.Bold = True


                .Range("A5").EntireRow.Insert()
                .Range("A5").EntireRow.WrapText = False
                ' The loop below identifies this sheet by this new name.
                .Name = "Reconciliation"
            End With

            ''Sheet A''
            wksA = lWorkbook.Sheets.Item("Sheet2")

            ' The detail sheets first delete their top rendered row and then insert three rows.
            ' The original row 2 therefore ends at row 4, under the sub-category, the section
            ' caption and a blank row.
            With wksA
                .Range("A1", "A1").EntireRow.Delete()

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                'Process Financial Category
                .Cells(ROWTOADD, 1) = cboSubCategory.Text
                .Cells(ROWTOADD, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(ROWTOADD + 1, 1) = "As at beginning of the period"
                .Cells(ROWTOADD + 1, 1).Font.Bold = True

                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                ' Sheet2 to Sheet15 become "A" to "N", and their captions follow the same order as
                ' the table names set in gf_ChangeDataSetTableName, from beginning balance to end
                ' balance.
                .Name = "A"
            End With

            ''Sheet B''
            wksB = lWorkbook.Sheets.Item("Sheet3")

            ' Same layout as sheet A, with the group-data movement caption.
            With wksB
                .Range("A1", "A1").EntireRow.Delete()

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                'Process Financial Category
                .Cells(ROWTOADD, 1) = cboSubCategory.Text
                .Cells(ROWTOADD, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(ROWTOADD + 1, 1) = "Cash Flow Movement 1 - Group Data"
                .Cells(ROWTOADD + 1, 1).Font.Bold = True

                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Name = "B"
            End With

            ''Sheet C''
            wksC = lWorkbook.Sheets.Item("Sheet4")

            ' Same layout, with the entity-data movement caption.
            With wksC
                .Range("A1", "A1").EntireRow.Delete()

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                'Process Financial Category
                .Cells(ROWTOADD, 1) = cboSubCategory.Text
                .Cells(ROWTOADD, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(ROWTOADD + 1, 1) = "Cash Flow Movement 2 - Entity Data"
                .Cells(ROWTOADD + 1, 1).Font.Bold = True

                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Name = "C"
            End With

            ''Sheet D''
            wksD = lWorkbook.Sheets.Item("Sheet5")

            With wksD
                .Range("A1", "A1").EntireRow.Delete()

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                'Process Financial Category
                .Cells(ROWTOADD, 1) = cboSubCategory.Text
                .Cells(ROWTOADD, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(ROWTOADD + 1, 1) = "Transfer In/Out 1 - Group Data"
                .Cells(ROWTOADD + 1, 1).Font.Bold = True

                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Name = "D"
            End With

            ''Sheet E''
            wksE = lWorkbook.Sheets.Item("Sheet6")

            With wksE
                .Range("A1", "A1").EntireRow.Delete()

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                'Process Financial Category
                .Cells(ROWTOADD, 1) = cboSubCategory.Text
                .Cells(ROWTOADD, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(ROWTOADD + 1, 1) = "Transfer In/Out 2 - Entity Data"
                .Cells(ROWTOADD + 1, 1).Font.Bold = True

                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Name = "E"
            End With

            ''Sheet F''
            wksF = lWorkbook.Sheets.Item("Sheet7")

            ' Sheets F and G hold the imported transfer data, one for the group and one for the
            ' entity.
            With wksF
                .Range("A1", "A1").EntireRow.Delete()

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                'Process Financial Category
                .Cells(ROWTOADD, 1) = cboSubCategory.Text
                .Cells(ROWTOADD, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(ROWTOADD + 1, 1) = "Transfer In/Out 3 - Group Data (Import)"
                .Cells(ROWTOADD + 1, 1).Font.Bold = True

                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Name = "F"
            End With

            ''Sheet G''
            wksG = lWorkbook.Sheets.Item("Sheet8")

            With wksG
                .Range("A1", "A1").EntireRow.Delete()

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                'Process Financial Category
                .Cells(ROWTOADD, 1) = cboSubCategory.Text
                .Cells(ROWTOADD, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(ROWTOADD + 1, 1) = "Transfer In/Out 3 - Entity Data (Import)"
                .Cells(ROWTOADD + 1, 1).Font.Bold = True

                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Name = "G"
            End With

            ''Sheet H''
            wksH = lWorkbook.Sheets.Item("Sheet9")

            With wksH
                .Range("A1", "A1").EntireRow.Delete()

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                'Process Financial Category
                .Cells(ROWTOADD, 1) = cboSubCategory.Text
                .Cells(ROWTOADD, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(ROWTOADD + 1, 1) = "Non-Cash, Finance & Investment (Income)/Expenses Items - Group Data"
                .Cells(ROWTOADD + 1, 1).Font.Bold = True

                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Name = "H"
            End With

            ''Sheet I''
            wksI = lWorkbook.Sheets.Item("Sheet10")

            With wksI
                .Range("A1", "A1").EntireRow.Delete()

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                'Process Financial Category
                .Cells(ROWTOADD, 1) = cboSubCategory.Text
                .Cells(ROWTOADD, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(ROWTOADD + 1, 1) = "Non-Cash, Finance & Investment (Income)/Expenses Items - Entity Data"
                .Cells(ROWTOADD + 1, 1).Font.Bold = True

                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Name = "I"
            End With

            ''Sheet J''
            wksJ = lWorkbook.Sheets.Item("Sheet11")

            With wksJ
                .Range("A1", "A1").EntireRow.Delete()

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                'Process Financial Category
                .Cells(ROWTOADD, 1) = cboSubCategory.Text
                .Cells(ROWTOADD, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(ROWTOADD + 1, 1) = "NCI/Acq/Disp Data"
                .Cells(ROWTOADD + 1, 1).Font.Bold = True

                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Name = "J"
            End With

            ''Sheet K''
            wksK = lWorkbook.Sheets.Item("Sheet12")

            ' Sheets K and L hold current-period profit or loss and NCI share results, one for the
            ' group and one for the entity.
            With wksK
                .Range("A1", "A1").EntireRow.Delete()

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                'Process Financial Category
                .Cells(ROWTOADD, 1) = cboSubCategory.Text
                .Cells(ROWTOADD, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(ROWTOADD + 1, 1) = "Current Period Profit/Loss/NCI's Share of Results - Group Data"
                .Cells(ROWTOADD + 1, 1).Font.Bold = True

                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Name = "K"
            End With

            ''Sheet L''
            wksL = lWorkbook.Sheets.Item("Sheet13")

            With wksL
                .Range("A1", "A1").EntireRow.Delete()

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                'Process Financial Category
                .Cells(ROWTOADD, 1) = cboSubCategory.Text
                .Cells(ROWTOADD, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(ROWTOADD + 1, 1) = "Current Period Profit/Loss/NCI's Share of Results - Entity Data"
                .Cells(ROWTOADD + 1, 1).Font.Bold = True

                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Name = "L"
            End With

            ''Sheet M''
            wksM = lWorkbook.Sheets.Item("Sheet14")

            ' Sheet M carries the forex difference, and sheet N the closing position.
            With wksM
                .Range("A1", "A1").EntireRow.Delete()

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                'Process Financial Category
                .Cells(ROWTOADD, 1) = cboSubCategory.Text
                .Cells(ROWTOADD, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(ROWTOADD + 1, 1) = "Forex Difference"
                .Cells(ROWTOADD + 1, 1).Font.Bold = True

                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Name = "M"
            End With

            ''Sheet N''
            wksN = lWorkbook.Sheets.Item("Sheet15")

            With wksN
                .Range("A1", "A1").EntireRow.Delete()

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                'Process Financial Category
                .Cells(ROWTOADD, 1) = cboSubCategory.Text
                .Cells(ROWTOADD, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(ROWTOADD + 1, 1) = "As at end of the period"
                .Cells(ROWTOADD + 1, 1).Font.Bold = True

                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Name = "N"
            End With

            ' Gridlines and FreezePanes belong to the active window, so each sheet is activated
            ' before they are set.
            For Each lWorksheet In lWorkbook.Worksheets
                lWorksheet.Activate()

                lApplication.ActiveWindow.DisplayGridlines = True


                ' Freezing at A7 on the reconciliation sheet keeps rows 1 to 6 fixed, meaning the
                ' four headings, the blank row and the first rendered row. At A5 the detail sheets
                ' keep rows 1 to 4. Column A as the anchor means no columns are frozen.
                If lWorksheet.Name = wksRecon.Name Then
                    lWorksheet.Range("A7").Select()
                Else
                    lWorksheet.Range("A5").Select()
                End If


                lApplication.ActiveWindow.FreezePanes = True

            Next

            ' Reselecting the reconciliation sheet makes it the active sheet when the workbook is
            ' saved.
            wksRecon.Select()

            ' Turning alerts off keeps Excel from raising a dialog during Save that would wait for
            ' an answer nobody can see.
            lApplication.DisplayAlerts = False

            lWorkbook.Save()

            ' Called after the save and before the user is asked whether to open the file.
            gf_KillExcelProcess(lApplication, lWorkbook)

            ' The prompt text comes from the "OpenExcelFile" resource, and the caption shows the
            ' product name and version.
            lngMessage = MessageBox.Show(resourcesError.GetString("OpenExcelFile"), Application.ProductName & " " & Application.ProductVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)

            sInfo = New ProcessStartInfo
            ' Only Yes opens the file. Shell execute lets Windows start whatever program is
            ' associated with .xls.
            If lngMessage = MsgBoxResult.Yes Then
                sInfo.UseShellExecute = True
                sInfo.FileName = strExportPath & "\" & strFileName & ".xls"
                System.Diagnostics.Process.Start(sInfo)

            End If


        Catch ex As Exception
            ' On any failure it returns False and still hands Excel to gf_KillExcelProcess. If
            ' Open failed, lWorkbook is still Nothing when passed.
            gf_ChangeWorksheetName = False
            lApplication.DisplayAlerts = False
            gf_KillExcelProcess(lApplication, lWorkbook)
        End Try

    End Function
End Class
