' Renders consolidated extract data to Excel, one data format at a time, and hands each export on
' to a worksheet update. gf_ProcessRptUpdateWorkSheetSegment walks the setup grid rows and trims a
' copy of the data set down to the table for each format. It passes that copy to
' gf_ProcessReportSegment, which renders an RDLC report to an .xls file, renames its sheet and
' saves it. The file then goes to gf_UpdateWorkSheetSegment and is deleted afterwards, whether
' that step succeeds or fails. Both methods signal failure through the shared ByRef blnContinue
' flag, and progress shows on a bar and label after each row.
Imports System.Data.SqlClient
Imports System.Data
Imports FMergeBusiness.clsExtended
Imports DrateTix
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.PowerPacks

Partial Public Class clsTrxDataExtractExportConsol
    Inherits FMergeBusiness.clsData

#Region "Constant"



#End Region

#Region "Variables"
#End Region

#Region "Functions & Procedures"
    ''' <summary>
    ''' Returns False and sets blnContinue to False on the first failure. Any rows left after that
    ''' point are not processed.
    ''' </summary>
    Private Function gf_ProcessRptUpdateWorkSheetSegment(ByRef dgvSetup As FMerge_DataGridViewEntry, ByRef ProgressBar As ProgressBar, ByRef lblPercentage As Label, ByRef blnContinue As Boolean, ByRef lDataSet As DataSet, ByRef sExportLocation As String, _
                                          ByRef sExportFileName As String, ByRef sErrorMsg As String, ByRef lDSSetup As DataSet, ByRef strLocation As String) As Boolean

        Dim iEnd As Integer
        Dim iROCount As Integer
        Dim iRow As Integer
        Dim lDst As New DataSet
        Dim i As Integer
        Dim iStep As Integer
        Dim sDataFormat As String
        Try
            gf_ProcessRptUpdateWorkSheetSegment = True


            iROCount = dgvSetup.Rows.Count

            ' Dividing 45 by the row count spreads 45 percentage points over the rows. With 10
            ' rows, 4.5 rounds to even, giving 4 per row. With no rows, the step stays 0 and
            ' nothing is processed.
            If iROCount > 0 Then iStep = CInt(Math.Round(45 / iROCount, 0))
            With dgvSetup
                If .Rows.Count > 0 Then

                    ' iROCount is reused from here on as the percentage shown in the label,
                    ' starting at 45. With 10 rows and a step of 4, it ends at 85%.
                    iROCount = 45
                    sDataFormat = ""

                    For iRow = 0 To .Rows.Count - 1
                        sDataFormat = .Rows(iRow).Cells("DataFormat").Value

                        ' This is a string comparison made character by character, so "5800"
                        ' passes and "7000" does not. Rows that fail the check still advance the
                        ' progress bar below.
                        If sDataFormat <= "6280" Then
                            'initialize the export file name
                            sExportFileName = "FinmergeZZZZZ" & (998324 + IsDBNumberNull(sDataFormat))
                            lDst = New DataSet
                            lDst = lDataSet.Copy

                            ' Tables are walked backwards so that RemoveAt never shifts a table
                            ' that has not been checked yet. For format 3100, only dtExport3100
                            ' survives, and it is renamed to the name the report reads.
                            For i = lDst.Tables.Count - 1 To 0 Step -1
                                If lDst.Tables(i).TableName <> "dtExport" & sDataFormat Then
                                    lDst.Tables.RemoveAt(i)
                                Else
                                    lDst.Tables(i).TableName = "dtExportSegment"
                                End If
                            Next

                            ' Its return value is ignored; only blnContinue is checked afterwards.
                            Call gf_ProcessReportSegment(sDataFormat, lDst, sExportLocation, sExportFileName, blnContinue, sErrorMsg, lDSSetup)
                            If blnContinue = False Then
                                ' The callee clears sErrorMsg at its start, so this generic text
                                ' appears only when no exception message was captured.
                                If sErrorMsg = "" Then sErrorMsg = "Error occur while export update worksheet data from system"
                                gclsError.gf_ErrorHandler(sErrorMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                                ProgressBar.Value = 0
                                If IO.File.Exists(sExportLocation & "\" & sExportFileName & ".xls") = True Then
                                    IO.File.Delete(sExportLocation & "\" & sExportFileName & ".xls")
                                End If
                                gf_ProcessRptUpdateWorkSheetSegment = False
                                Exit Function
                            End If

                            ' When this step fails, no message is shown here. The temporary .xls
                            ' file is still removed.
                            Call gf_UpdateWorkSheetSegment(sDataFormat, strLocation, sExportLocation, sExportFileName, blnContinue, lDSSetup)
                            If blnContinue = False Then
                                ProgressBar.Value = 0
                                If IO.File.Exists(sExportLocation & "\" & sExportFileName & ".xls") = True Then
                                    IO.File.Delete(sExportLocation & "\" & sExportFileName & ".xls")
                                End If
                                gf_ProcessRptUpdateWorkSheetSegment = False
                                Exit Function
                            Else
                                ' On success, the rendered .xls is an intermediate file and is
                                ' deleted as well.
                                If IO.File.Exists(sExportLocation & "\" & sExportFileName & ".xls") = True Then
                                    IO.File.Delete(sExportLocation & "\" & sExportFileName & ".xls")
                                End If
                            End If

                        End If

                        ' DoEvents lets the form repaint the bar and label while the loop runs on
                        ' the UI thread.
                        ProgressBar.Increment(iStep)
                        System.Windows.Forms.Application.DoEvents()
                        iROCount = iROCount + iStep

                        lblPercentage.Text = CStr(iROCount) & "%"
                        System.Windows.Forms.Application.DoEvents()
                    Next iRow
                End If
            End With
        Catch ex As Exception
            ' Any exception is reported and stops the caller, which reads only blnContinue. No
            ' file cleanup is done.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            blnContinue = False
            gf_ProcessRptUpdateWorkSheetSegment = False
        End Try
    End Function

    ''' <summary>
    ''' Errors are not thrown to the caller. They come back through sErrorMsg and blnContinue.
    ''' </summary>
    Private Function gf_ProcessReportSegment(ByRef sDataFormat As String, ByRef lDataSet As DataSet, ByRef sLocation As String, ByRef sExportFileName As String, _
                                          ByRef blnContinue As Boolean, ByRef sErrorMsg As String, ByRef lDSSetup As DataSet) As Boolean
        Dim WB As Excel.Workbook
        Dim xlsapp As New Excel.Application() 'There is also a ApplicationClass Which Avoid Type cast Error

        Dim rptviewer As Microsoft.Reporting.WinForms.ReportViewer
        Dim sDSName As String
        Dim sTableAdapter As String
        Dim sReportName As String
        Dim WS As Excel.Worksheet

        Dim drSetup() As DataRow
        Dim sCode As String

        Dim Source_ws As Excel.Worksheet

        Try
            gf_ProcessReportSegment = True
            sErrorMsg = ""
            sReportName = ""
            sCode = ""
            rptviewer = New Microsoft.Reporting.WinForms.ReportViewer

            ' A format not listed here leaves sReportName empty before the render call.
            Select Case sDataFormat
                Case "3100", "3160", "3230", "3250", "3270"
                    sReportName = "DataExtractexportConsolUpdateExcelReportSegment.rdlc"
                Case "3320", "3350", "3380"
                    sReportName = "DataExtractexportConsolUpdateExcelReportSgmtList.rdlc"
                Case "4100", "4220", "4250", "4260", "4315", "4335", "4365", "4430", "4460", "4480", "4525", "4545", "4575", "4620", "4650", "4680", "4715", "4765", "4785"
                    sReportName = "DataExtractexportConsolUpdateExcelReportNTFS.rdlc"
                Case "5200"
                    sReportName = "DataExtractexportConsolUpdateExcelReportCFAR.rdlc"
                Case "5500", "5620", "5630"
                    sReportName = "DataExtractexportConsolUpdateExcelReportCF.rdlc"
                Case "5700"
                    sReportName = "DataExtractexportConsolUpdateExcelReportCFMov.rdlc"
                Case "5800"
                    sReportName = "DataExtractexportConsolUpdateExcelReportCFTsf.rdlc"
                Case "6120", "6130", "6250", "6280"
                    sReportName = "DataExtractexportConsolUpdateExcelReportInterCo.rdlc"
            End Select

            sDSName = "DS_Temp_Rpt_QuanliyingSummary"
            sTableAdapter = "TemplateReport"
            ' The workbook opened next uses the same location and file name that are passed here.
            Call pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, rptviewer, lDataSet, sTableAdapter, sDSName, sReportName, sExportFileName, "ABC", sCode, sLocation)
            WB = xlsapp.Workbooks.Open(sLocation & "\" & sExportFileName & ".xls")

            'Update the worksheet tab name with the Data Format
            Source_ws = WB.Sheets("DataExtractexportConsolUpdateEx")
            ' The sheet fetched just above is named with the first 31 characters of every report
            ' name listed, which is Excel's maximum sheet name length.
            With Source_ws
                .Name = sDataFormat
            End With

            'Initialize all worksheet to display gridline
            For Each WS In WB.Worksheets
                ' DisplayGridlines belongs to the window, not the sheet, so each sheet has to be
                ' active when it is set.
                WS.Activate()
                xlsapp.ActiveWindow.DisplayGridlines = True
            Next

            With Source_ws
                .Select()
                Source_ws.Cells(1, 1).Select()

                ' The sheet first takes the format code as its name. It is renamed to the setup
                ' Description when a setup row matches the format, and otherwise keeps the code.
                drSetup = lDSSetup.Tables(0).Select("DataFormat = '" & (sDataFormat) & "'")

                If drSetup.Length > 0 Then
                    Source_ws.Name = drSetup(0).Item("Description")
                End If

            End With

            ' Saving before gf_KillExcelProcess keeps the renames and gridline settings in the
            ' file the caller goes on to use.
            WB.Save()
            gf_KillExcelProcess(xlsapp, WB)

        Catch ex As Exception
            sErrorMsg = ex.Message
            ' A file-lock message is replaced with a shorter one saying the Excel file is already
            ' open. Any other message is passed through unchanged.
            If sErrorMsg.Contains("The process cannot access the file") And sErrorMsg.Contains("because it is being used by another process") Then
                sErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If
            blnContinue = False
            gf_ProcessReportSegment = False
            ' Alerts are switched off so that closing Excel does not stop on a save prompt.
            xlsapp.DisplayAlerts = False
            gf_KillExcelProcess(xlsapp, WB)
        End Try
    End Function

#End Region


End Class
