' Builds the Excel export of the cash-flow effect-of-exchange-rate-changes simulation report for a
' selected period and for either a group or an entity.
' gf_ExportCFEffectofExchangeRateChangesSimulation drives it: it checks for an existing file, runs
' a stored procedure into a DataSet, gives the twelve result tables fixed names, renders the
' report to an .xls through a ReportViewer helper, then reopens that workbook through Excel
' interop to add titles, rename and trim sheets, freeze panes and remove helper sheets. Each step
' returns a Boolean, and the chain stops at the first False. gf_Validate checks the same controls
' the export reads, and the gf_IntializeForm overload fills and locks them.
Imports System.Data.SqlClient
Imports System.IO
Imports Microsoft.Reporting.WinForms
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic
Imports FMergeBusiness
Imports DrateTix
Imports System.Windows.Forms
Public Class clsRptCFEffectExRateChangesSimulation
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Used only for its gf_ExecuteExcel routine, which renders the report DataSet into the .xls
    ''' file that gf_ChangeWorksheetName later reopens.
    ''' </summary>
    Private pclsTrxAdvIntercoStockImportBatch As New ValsaNo.clsTrxAdvIntercoStockImportBatch
    ''' <summary>
    ''' Used to look up the period's EndDate for the report title line.
    ''' </summary>
    Private pclsPeriod As New clsPeriod
    ''' <summary>
    ''' Holds the user's answer to the "open the file now" prompt shown at the end of
    ''' gf_ChangeWorksheetName.
    ''' </summary>
    Dim lngMessage As MsgBoxResult

    ''' <summary>
    ''' These base-class overrides have empty bodies, so they return the type's default (False, or
    ''' Nothing for the DataSet); the work is done by the overloads below.
    ''' </summary>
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

    ''' <summary>
    ''' Checks the form inputs in a fixed order (period, group-or-entity, location, file name) and
    ''' marks only the first empty one on the ErrorProvider.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboFromPeriod As FMerge_LookUp, _
        ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef txtLocation As FMerge_TextBox, _
        ByRef txtFileName As TextBox) As Boolean

        Try
            ' The function result is assigned only at the end, so each early Exit Function below
            ' leaves the result at its default False.
            Dim bValidate As Boolean = True
            ErrorProvider.Clear()

            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidCFPeriod"))
                bValidate = False
                Exit Function
            End If

            ' Either a group or an entity is enough; gf_ProcessData and gf_ChangeWorksheetName
            ' both pick the group when it has text and fall back to the entity otherwise.
            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidCFGroup"))
                bValidate = False
                Exit Function
            End If

            If txtLocation.Text.Trim() = "" Then
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("LocationBlank"))
                txtLocation.Focus()
                bValidate = False
                Exit Function
            End If

            If txtFileName.Text.Trim() = "" Then
                ErrorProvider.SetError(txtFileName, clsError.resourcesError.GetString("InvalidFileName"))
                bValidate = False
                Exit Function
            End If

            gf_Validate = bValidate
        Catch ex As Exception
            'Call Function in Error Class for Error Catching
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Export entry point; the result starts as True and is set to False on a declined overwrite or
    ''' on the first failing step.
    ''' </summary>
    Public Function gf_ExportCFEffectofExchangeRateChangesSimulation(ByRef ErrorProvider As ErrorProvider, _
    ByRef sLocation As String, ByRef strFileName As String, ByRef cboGroup As FMerge_LookUp, _
    ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef chkIntercoCF9 As CheckBox, _
    ByRef sOptionType As String) As Boolean

        Try
            gf_ExportCFEffectofExchangeRateChangesSimulation = True
            Dim lngResponse As DialogResult
            Dim bValidate As Boolean = True
            ErrorProvider.Clear()

            Dim lDSExport As New DataSet

            ' Called before the name is used to build the target path, both for the existence
            ' check here and in the later steps.
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strFileName)

            ' The path is location plus "\" plus name plus ".xls", the same form
            ' gf_ChangeWorksheetName opens. For example, location C:\Out and name CF1 give
            ' C:\Out\CF1.xls.
            If File.Exists(sLocation & "\" & strFileName & ".xls") = True Then
                lngResponse = gf_ExportFilePrompt(strFileName & ".xls")
                ' Only an explicit No stops the export; any other answer lets it overwrite the
                ' existing file.
                If lngResponse = System.Windows.Forms.DialogResult.No Then
                    gf_ExportCFEffectofExchangeRateChangesSimulation = False
                    Exit Function
                End If
            End If

            ' The order matters. The DataSet must be filled before its tables can be renamed, and
            ' the tables must carry their new names before the report is rendered from them.
            If gf_ProcessData(cboPeriod, cboGroup, cboEntity, lDSExport, chkIntercoCF9, sOptionType) = False Then
                gf_ExportCFEffectofExchangeRateChangesSimulation = False
                Exit Function
            End If

            If gf_ChangeDataSetTableName(lDSExport) = False Then
                gf_ExportCFEffectofExchangeRateChangesSimulation = False
                Exit Function
            End If

            If gf_ExportReport(sLocation, strFileName, cboGroup, cboEntity, cboPeriod, lDSExport, sOptionType) = False Then
                gf_ExportCFEffectofExchangeRateChangesSimulation = False
                Exit Function
            End If

        Catch ex As Exception
            'Call Function in Error Class for Error Catching
            gclsError.gf_ErrorHandler(ex, False)
            gf_ExportCFEffectofExchangeRateChangesSimulation = False
        End Try

    End Function

    ''' <summary>
    ''' Builds six stored-procedure parameters from the form selection and fills lDataSet with the
    ''' procedure's result sets; on any error it shows the message and returns False.
    ''' </summary>
    Private Function gf_ProcessData(ByRef cboFromPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, _
                                     ByRef cboEntity As FMerge_LookUp, ByRef lDataSet As DataSet, _
                                     ByRef chkIntercoCF9 As CheckBox, ByRef sOptionType As String) As Boolean
        Try
            gf_ProcessData = True

            Dim lngGroupParam1 As SqlParameter
            Dim lngEntityParam2 As SqlParameter
            Dim lngCFInterCoParam3 As SqlParameter
            Dim lngFinToPeriodParam4 As SqlParameter
            Dim blnCFInterCoParam5 As SqlParameter
            Dim sOptionParam6 As SqlParameter

            lngGroupParam1 = New SqlParameter("@GroupCode", SqlDbType.Int)
            lngCFInterCoParam3 = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            lngEntityParam2 = New SqlParameter("@EntityCode", SqlDbType.Int)
            lngFinToPeriodParam4 = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            blnCFInterCoParam5 = New SqlParameter("@IntercoCF9", SqlDbType.Bit)
            sOptionParam6 = New SqlParameter("@OptionType", SqlDbType.Int)

            ' GroupId is not declared in this class; its value is passed through as @GroupCode
            ' whatever the group or entity selection is.
            lngGroupParam1.Value = GroupId


            ' A selected group sends its code as @SubGroupCode with @EntityCode 0; otherwise the
            ' entity code is sent and @SubGroupCode is 0. For example, group code 15 gives
            ' SubGroup=15 and Entity=0.
            If cboGroup.Text.Trim <> "" Then
                lngCFInterCoParam3.Value = cboGroup.Text("Fin_Entity_Main_Code")
                lngEntityParam2.Value = 0
            Else
                lngCFInterCoParam3.Value = 0
                lngEntityParam2.Value = cboEntity.Text("Fin_Entity_Main_Code")
            End If

            lngFinToPeriodParam4.Value = cboFromPeriod.Text("Fin_Period_Code")
            blnCFInterCoParam5.Value = chkIntercoCF9.Checked
            sOptionParam6.Value = sOptionType

            ' The parameters are passed in this order: group, sub-group, entity, period, interco
            ' flag, option.
            lDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
            "Finproc_Rpt_CF_EffectofExchangeRateChanges_Simulation", lngGroupParam1, lngCFInterCoParam3, _
            lngEntityParam2, lngFinToPeriodParam4, blnCFInterCoParam5, sOptionParam6)
        Catch ex As Exception
            'Call Function in Error Class for Error Catching
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ProcessData = False
        End Try

    End Function

    ''' <summary>
    ''' Accepts only a DataSet with exactly 12 tables and names them by position, index 0 through
    ''' 11, to the names the report binds to. Zero tables, any other count, or an exception all give
    ''' False without a message, and gf_ExportCFEffectofExchangeRateChangesSimulation then stops.
    ''' </summary>
    Private Function gf_ChangeDataSetTableName(ByRef lDataSet As DataSet) As Boolean

        Dim lngCount As Integer

        Try
            gf_ChangeDataSetTableName = True
            With lDataSet
                If .Tables.Count > 0 Then
                    If .Tables.Count = 12 Then
                        For lngCount = 0 To .Tables.Count - 1
                            If lngCount = 0 Then
                                .Tables(lngCount).TableName = "dtExportSummary_1"
                            End If
                            If lngCount = 1 Then
                                .Tables(lngCount).TableName = "dtExportSummary_2"
                            End If
                            If lngCount = 2 Then
                                .Tables(lngCount).TableName = "dtExportCashEqui"
                            End If
                            If lngCount = 3 Then
                                .Tables(lngCount).TableName = "dtExportEXTB"
                            End If
                            If lngCount = 4 Then
                                .Tables(lngCount).TableName = "dtExportEXEquity"
                            End If
                            If lngCount = 5 Then
                                .Tables(lngCount).TableName = "dtExportCFSubGroup"
                            End If
                            If lngCount = 6 Then
                                .Tables(lngCount).TableName = "dtExportCFSubGroupNCIAcqDispEx"
                            End If
                            If lngCount = 7 Then
                                .Tables(lngCount).TableName = "dtExportCFSubGroupDispEx"
                            End If
                            If lngCount = 8 Then
                                .Tables(lngCount).TableName = "dtExportCFSummary"
                            End If
                            If lngCount = 9 Then
                                .Tables(lngCount).TableName = "dtExportEditCFSummary"
                            End If
                            If lngCount = 10 Then
                                .Tables(lngCount).TableName = "dtExportCFDetail"
                            End If
                            If lngCount = 11 Then
                                .Tables(lngCount).TableName = "dtExportEditCFDetail"
                            End If
                        Next lngCount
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
    ''' Renders lDSExport into the .xls file at sLocation through the ReportViewer helper, then
    ''' post-processes the workbook; a False from the post-processing is passed back to the caller.
    ''' </summary>
    Public Function gf_ExportReport(ByRef sLocation As String, ByRef strFileName As String, _
    ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
    ByRef lDSExport As DataSet, ByRef sOptionType As String)

        Try
            gf_ExportReport = True
            Dim sWorksheetPath As String = ""

            Dim lRViewerExport As New ReportViewer
            Dim strRptName As String = "CFEffectExchangeRateChangesRptSimulation.rdlc"
            ' These four strings are handed to gf_ExecuteExcel as the report definition file, data
            ' source name, export header and currency code; sWorksheetPath starts empty.
            Dim strDSName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim strRptExportHeader As String = "Cash Flow Reconciliation Report"
            Dim strOutputBasedCurrencyCode As String = "ABC"

            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, lRViewerExport, lDSExport, strRptExportHeader, _
            strDSName, strRptName, strFileName, strOutputBasedCurrencyCode, sWorksheetPath, sLocation)

            If gf_ChangeWorksheetName(sLocation, strFileName, cboGroup, cboEntity, cboPeriod, sOptionType) = False Then
                gf_ExportReport = False
                Exit Function
            End If
        Catch ex As Exception
            Dim strErrorMessage As String = ex.Message
            ' A file-lock error, usually because the target workbook is still open in Excel, is
            ' swapped for a shorter message before it is shown; any other error message is shown
            ' unchanged.
            If strErrorMessage.Contains("The process cannot access the file") And strErrorMessage.Contains("because it is being used by another process") Then
                strErrorMessage = "The process cannot access to the Excel file because it is already open"
            End If
            'Call Function in Error Class for Error Catching
            gclsError.gf_ErrorHandler(strErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportReport = False
        End Try

    End Function

    ''' <summary>
    ''' Reopens the exported workbook with a new Excel instance and reshapes each sheet by position:
    ''' sheets named "Sheet1" to "Sheet10" get fixed titles and new names, any further sheets are
    ''' renamed from their own cell contents, two helper sheets are deleted, and the file is saved
    ''' and optionally opened.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String _
    , ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
    ByRef sOptionType As String) As Boolean

        Dim appExcel As Excel.Application = New Excel.ApplicationClass
        Dim wkbExcel As Excel.Workbook
        Dim wksExcel As Excel.Worksheet
        Dim wksSheet1 As Excel.Worksheet
        Dim lngCount As Integer

        Try
            gf_ChangeWorksheetName = True

            Dim strCodeName As String
            Dim startInfo As ProcessStartInfo
            Dim fname As String
            Dim strReportTitle As String
            Dim strWorkSheetName As String = ""

            ' Same group-first rule as gf_ProcessData; this text becomes the first title row on
            ' the Summary, Detail and extra sheets.
            If cboGroup.Text.Trim <> "" Then
                strCodeName = cboGroup.Text
            Else
                strCodeName = cboEntity.Text
            End If


            ' The title is the "PLReport" resource text, a space, and the period end date
            ' formatted as day, full month name and year.
            strReportTitle = clsError.resourcesError.GetString("PLReport") & " " & _
            Format(CDate(pclsPeriod.gf_RetrieveRecord(CInt(cboPeriod.Text("Fin_Period_Code")), "EndDate")), "dd MMMM yyyy")

            ' The option suffix follows this mapping: "0" and "3000" append " - YTD", "1000"
            ' appends " - Current Period", and "2000" appends " - Current Quarter". Any other
            ' value leaves the title with no suffix.
            If sOptionType = "0" Or sOptionType = "3000" Then
                strReportTitle = strReportTitle & " - YTD"
            End If

            If sOptionType = "1000" Then
                strReportTitle = strReportTitle & " - Current Period"
            End If

            If sOptionType = "2000" Then
                strReportTitle = strReportTitle & " - Current Quarter"
            End If

            ' Only option "0" labels the report "Simulation"; every other option, including
            ' "3000", uses "CF Recon & Working Tool".
            If sOptionType = "0" Then
                strWorkSheetName = "Simulation"
            Else
                strWorkSheetName = "CF Recon & Working Tool"
            End If


            'Open Workbook
            wkbExcel = appExcel.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")

            'Summary (Sheet 1)
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            wksSheet1 = wkbExcel.Sheets.Item("Sheet1")
            ' Four row inserts push the rendered content down to start at row 5. Rows 1 to 3 hold
            ' the code name, the report heading and the period title, and row 4 stays blank.
            With wksSheet1
                .Activate()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = strCodeName
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(2, 1) = "Effect of Exchange Rate Changes Report (" & strWorkSheetName & ") - Total (As per Statement of Cash Flows)"
                .Cells(2, 1).Font.Bold = True

                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Cells(3, 1) = strReportTitle
                .Cells(3, 1).Font.Bold = True

                .Range("A4").EntireRow.Insert()
                .Range("A4").EntireRow.WrapText = False
                .Name = "Summary"
                ' Selecting B6 before FreezePanes freezes rows 1 to 5 and column A at that cell.
                .Range("B6").Select()
                appExcel.ActiveWindow.FreezePanes = True
            End With

            'Detail (Sheet 2)
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            wksExcel = wkbExcel.Sheets.Item("Sheet2")
            ' Here the first rendered row is deleted before the four inserts, so the second
            ' rendered row lands on row 5, where B5 is then overwritten with "Worksheet".
            With wksExcel
                .Activate()
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = strCodeName
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Cells(2, 1) = "Effect of Exchange Rate Changes Report (" & strWorkSheetName & ") - By Entity (As per Statement of Cash Flows)"
                .Cells(2, 1).Font.Bold = True

                .Range("A3").EntireRow.Insert()
                .Range("A3").EntireRow.WrapText = False
                .Cells(3, 1) = strReportTitle
                .Cells(3, 1).Font.Bold = True

                .Range("A4").EntireRow.Insert()
                .Range("A4").EntireRow.WrapText = False

                ' Unmerges the whole of column A so later edits and the freeze are not blocked by
                ' merged cells from the rendered output.
                .Range("A5").EntireColumn.MergeCells = False

                .Cells(5, 2) = "Worksheet"
                .Cells(5, 2).Font.Bold = True

                .Name = "Detail"
                ' Freezing at C6 keeps rows 1 to 5 and columns A to B in view.
                .Range("C6").Select()
                appExcel.ActiveWindow.FreezePanes = True
            End With

            'Forex diff on cash & cash equivalent (Sheet 3)
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            wksExcel = wkbExcel.Sheets.Item("Sheet3")
            ' Sheets 3 to 8 share one pattern. The first rendered row is replaced by a fixed
            ' title, a blank row 2 is added, and freezing at F4 holds rows 1 to 3 and columns A to
            ' E. The sheets are then renamed to single letters.
            With wksExcel
                .Activate()

                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Forex diff on cash & cash equivalent"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Name = "A"
                .Range("F4").Select()
                appExcel.ActiveWindow.FreezePanes = True
            End With

            'Forex diff on movement of exchange reserve in Entity's trial balance (Sheet 4)
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            wksExcel = wkbExcel.Sheets.Item("Sheet4")
            With wksExcel
                .Activate()
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Forex diff on movement of exchange reserve in Entity's trial balance"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Name = "B"
                .Range("F4").Select()
                appExcel.ActiveWindow.FreezePanes = True
            End With

            'Forex diff on movement of other equity items in Entity's trial balance (Sheet 5)
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            wksExcel = wkbExcel.Sheets.Item("Sheet5")
            With wksExcel
                .Activate()
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Forex diff on movement of other equity items in Entity's trial balance"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Name = "C"
                .Range("F4").Select()
                appExcel.ActiveWindow.FreezePanes = True
            End With

            'Cash Flow Sub-Group Forex Difference (Sheet 6)
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            wksExcel = wkbExcel.Sheets.Item("Sheet6")
            With wksExcel
                .Activate()
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Cash Flow Sub-Group Forex Difference"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Name = "D"
                .Range("F4").Select()
                appExcel.ActiveWindow.FreezePanes = True
            End With

            'Cash Flow Sub-Group NCI/Acq/Disp - Ex Reserve (Sheet 7)
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            wksExcel = wkbExcel.Sheets.Item("Sheet7")
            With wksExcel
                .Activate()
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Cash Flow Sub-Group NCI/Acq/Disp - Ex Reserve"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Name = "E"
                .Range("F4").Select()
                appExcel.ActiveWindow.FreezePanes = True
            End With

            'Cash flow sub-group exchange reserve (Disp Subsi) (Sheet 8)
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            wksExcel = wkbExcel.Sheets.Item("Sheet8")
            With wksExcel
                .Activate()
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Cash flow sub-group exchange reserve (Disp Subsi)"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Name = "F"
                .Range("F4").Select()
                appExcel.ActiveWindow.FreezePanes = True
            End With

            'Cash Flow Movement Forex Diff (Sheet 9)
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            wksExcel = wkbExcel.Sheets.Item("Sheet9")
            ' Sheets 9 and 10 also drop column A, so the freeze moves to B5, holding rows 1 to 4
            ' and the new column A.
            With wksExcel
                .Activate()
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireColumn.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Cash Flow Movement Forex Diff"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Name = "G"
                .Range("B5").Select()
                appExcel.ActiveWindow.FreezePanes = True
            End With

            'Manual Adjustment on Cash Flow Movement Forex Diff (Sheet 10)
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            wksExcel = wkbExcel.Sheets.Item("Sheet10")
            With wksExcel
                .Activate()
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireColumn.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Manual Adjustment on Cash Flow Movement Forex Diff"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Name = "H"
                .Range("B5").Select()
                appExcel.ActiveWindow.FreezePanes = True
            End With


            ' Sheets past the tenth are handled one by one. Trace: after deleting row 1 and
            ' inserting rows 1 and 2, the second rendered row sits on row 3. The heading is read
            ' from there (column N, or column Q when N reads "Forex Amount"). After a row is
            ' inserted at row 3, that rendered row is on row 4, and the sheet name is read from
            ' column M, or from column P when M reads "User Define Rate".
            If wkbExcel.Worksheets.Count > 10 Then
                For lngCount = 11 To wkbExcel.Worksheets.Count
                    wksExcel = wkbExcel.Worksheets(lngCount)
                    wksExcel.Activate()
                    With wksExcel
                        .Range("A1", "A1").EntireRow.Delete()
                        .Range("A1").EntireRow.Insert()
                        .Range("A1").EntireRow.WrapText = False
                        .Cells(1, 1) = strCodeName
                        .Cells(1, 1).Font.Bold = True
                        .Range("A2").EntireRow.Insert()
                        .Range("A2").EntireRow.WrapText = False

                        If .Cells(3, 14).value <> "Forex Amount" Then
                            .Cells(2, 1) = .Cells(3, 14).value
                        Else
                            .Cells(2, 1) = .Cells(3, 17).value
                        End If

                        .Cells(2, 1).Font.Bold = True

                        .Range("A3").EntireRow.Insert()
                        .Range("A3").EntireRow.WrapText = False

                        If .Cells(4, 13).value <> "User Define Rate" Then
                            .Name = .Cells(4, 13).value
                            ' The three columns starting at the name column are removed right to
                            ' left (O, N, M or R, Q, P), so each letter still points at the
                            ' intended column when its turn comes.
                            .Range("O4").EntireColumn.Delete()
                            .Range("N4").EntireColumn.Delete()
                            .Range("M4").EntireColumn.Delete()

                        Else
                            .Name = .Cells(4, 16).value
                            .Range("R4").EntireColumn.Delete()
                            .Range("Q4").EntireColumn.Delete()
                            .Range("P4").EntireColumn.Delete()
                        End If

                        .Range("A1", "C1").EntireColumn.MergeCells = False
                        .Range("A1", "C1").EntireColumn.WrapText = False
                        .Range("F5").Select()
                        appExcel.ActiveWindow.FreezePanes = True
                    End With
                Next
            End If

            ' The loop runs backwards so that deleting a sheet does not shift the index of sheets
            ' not yet visited; alerts are off only around each Delete so Excel does not ask for
            ' confirmation.
            For lngCount = wkbExcel.Worksheets.Count To 1 Step -1
                wksExcel = wkbExcel.Worksheets(lngCount)
                wksExcel.Activate()
                If wksExcel.Name = "9999999999zzzzFinmerge" Or wksExcel.Name = "9999999999zzzzFinmerge(Edit)" Then
                    appExcel.DisplayAlerts = False
                    wksExcel.Delete()
                    appExcel.DisplayAlerts = True

                End If
            Next

            ' Each sheet is activated because DisplayGridlines applies to the active window, not
            ' to a worksheet object.
            For Each wksExcel In wkbExcel.Worksheets
                wksExcel.Activate()
                appExcel.ActiveWindow.DisplayGridlines = True
            Next

            ' Leaves the Summary sheet selected when the workbook is saved.
            wksSheet1.Select()

            ' Alerts stay off for the save so Excel raises no prompt while overwriting the file it
            ' opened.
            appExcel.DisplayAlerts = False
            wkbExcel.Save()
            ' The workbook and Excel instance are passed to gf_KillExcelProcess before the user is
            ' asked to open the file, so the shell can then open the saved .xls.
            Call clsExtended.gf_KillExcelProcess(appExcel, wkbExcel)

            lngMessage = MessageBox.Show(clsError.resourcesError.GetString("OpenExcelFile"), Application.ProductName & " " & Application.ProductVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

            startInfo = New ProcessStartInfo

            ' Only Yes opens the file; with UseShellExecute the .xls is opened by whatever program
            ' the system associates with it.
            If lngMessage = Windows.Forms.DialogResult.Yes Then
                startInfo.UseShellExecute = True
                fname = strExportPath & "\" & strFileName & ".xls"
                startInfo.FileName = fname
                Process.Start(startInfo)
            End If
        Catch ex As Exception
            ' Excel is shut down before the error is shown to the user, and the caller sees False.
            gf_ChangeWorksheetName = False
            ' Alerts are switched off first so the shutdown is not held up by a save prompt for
            ' the partly edited workbook.
            appExcel.DisplayAlerts = False
            Call clsExtended.gf_KillExcelProcess(appExcel, wkbExcel)
            'Call Function in Error Class for Error Catching
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
        End Try

    End Function

    ''' <summary>
    ''' Loads the period, group and entity lookups from the given codes and sets the interco
    ''' checkbox, then disables all four controls so the selection cannot be changed.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As FMerge_LookUp, ByRef sPeriodCode As String, _
    ByRef cboGroup As FMerge_LookUp, ByRef sGroupCode As String, ByRef cboEntity As FMerge_LookUp, _
    ByRef sEntityCode As String, ByRef blnCFInterCo9 As Boolean, ByRef chkIntercoCF9 As CheckBox) As Boolean

        Try
            ' Each code goes through clsExtended.IsDBStrNull before being handed to the lookup's
            ' ReturnID with the code column name it should match on.
            cboPeriod.ReturnID(clsExtended.IsDBStrNull(sPeriodCode), "Fin_Period_Code")
            cboGroup.ReturnID(clsExtended.IsDBStrNull(sGroupCode), "Fin_Entity_Main_Code")
            cboEntity.ReturnID(clsExtended.IsDBStrNull(sEntityCode), "Fin_Entity_Main_Code")
            chkIntercoCF9.Checked = blnCFInterCo9
            ' Disabling happens only after every value is set; an exception part-way through
            ' leaves the remaining controls enabled and returns False.
            cboPeriod.Enabled = False
            cboGroup.Enabled = False
            cboEntity.Enabled = False
            chkIntercoCF9.Enabled = False

            gf_IntializeForm = True
        Catch ex As Exception

            'Call Function in Error Class for Error Catching
            gclsError.gf_ErrorHandler(ex, True)
            gf_IntializeForm = False
        End Try

    End Function

End Class
