' Builds a journal segment validation workbook. It runs a stored procedure for the current company
' code and renders the rows through a report viewer into an .xls file in a chosen folder. It then
' reopens that file through Excel interop to rename the sheet, show gridlines and freeze panes,
' saves it, and offers to open it. The two gf_Validate overloads check the file name and folder
' inputs that gf_ProcessReport later receives. Failures are reported through the shared error
' handler, and Excel is shut down through a helper on both the success and the failure paths.
Imports DrateTix
Imports FMergeSecurity
Imports Microsoft.Office.Interop
Imports Microsoft.Reporting.WinForms
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports FMergeControl
Imports MelbeTor

Public Class clsRptJrSegmentValidation : Inherits clsData
    ''' <summary>
    ''' Report helper used by gf_ProcessReport to render the dataset and write the Excel export.
    ''' </summary>
    Private gclsReport As New MelbeTor.clsReportView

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
    ''' sLocation is the target folder and sFileName is the export name without extension. The
    ''' method reports its outcome through message boxes rather than a return value.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef ErrorProvider As ErrorProvider, ByRef sLocation As String, ByRef sFileName As String)
        Dim sqlParam As SqlParameter
        Dim RptView As ReportViewer
        Dim sReportFileName As String
        Dim sReportName As String
        Dim sSPName As String
        Dim sExportFileName As String
        Dim sTitle As String
        Dim iCount As Integer
        Dim dsJournal As DataSet
        Dim exApp As Excel.Application = Nothing
        Dim exBook As Excel.Workbook
        Dim exSheet As Excel.Worksheet
        Dim sDataSetName As String

        Try
            ErrorProvider.Clear()
            dsJournal = New DataSet
            sReportName = ""
            sReportFileName = ""
            sSPName = ""
            sExportFileName = ""
            iCount = 0
            RptView = New Microsoft.Reporting.WinForms.ReportViewer
            sTitle = gCompanyName

            sExportFileName = sFileName
            sSPName = "Finproc_Rpt_JrSegment_Validation"
            sReportName = "Journal Segment Validation Report"
            '-----------------------

            If sExportFileName = "" Then
                ' With a blank file name and a company name of "ABC", the export name becomes
                ' "Jr_Segment_Validation_Report_ABC".
                sExportFileName = "Jr_Segment_Validation_Report_" & sTitle
            End If

            sReportFileName = "Rpt_JrSegmentValidation.rdlc"

            '---------------------------------
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sExportFileName)

            '-----------------------------------------

            sqlParam = New SqlParameter("@FinGroup", SqlDbType.Int)

            ' This name is handed to the report helper together with the dataset.
            sDataSetName = "DS_Temp_Rpt_QuanliyingSummary"

            sqlParam.Value = gCompanyCode

            ' The procedure takes the company code as its only parameter, @FinGroup.
            dsJournal = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSPName, sqlParam)

            If dsJournal.Tables.Count > 0 Then
                With dsJournal
                    If .Tables.Count > 0 Then
                        '-----------------------------------------------------
                        With .Tables(0)
                            ' The first table is renamed before export, and its row count decides
                            ' whether there is anything to report.
                            .TableName = "dtExportErr"
                            iCount = iCount + .Rows.Count
                        End With
                        '-----------------------------------------------------
                    Else
                        gclsError.gf_ErrorHandler("Error occur while process report", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                        Exit Sub
                    End If
                End With

                ' Zero rows means no validation errors were found, so the user is told so and no
                ' file is written.
                If iCount = 0 Then
                    gclsError.gf_ErrorHandler(clsError.resourcesError.GetString("NoErrorFound"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                    Exit Sub
                End If

                ' When the folder check fails, the method ends without exporting and without a
                ' message.
                If clsExtended.CheckFolderExists(sLocation) Then
                    'Call function to export excel & open report
                    gclsReport.gf_ExecuteExcel2ReportPara(RptView, dsJournal, sReportName, sDataSetName, sReportFileName, sExportFileName, sTitle, "", sLocation)

                    'read excel file
                    exApp = New Excel.Application
                    ' The path is built the same way as the one passed to the export helper, so
                    ' this opens the file just written.
                    exBook = exApp.Workbooks.Open(sLocation & "\" & sExportFileName & ".xls")
                    '------ Rename Sheet name into report name ------
                    exSheet = exBook.Sheets("Rpt_JrSegmentValidation")
                    With exSheet
                        .Name = "JrSegmentValidation"
                    End With
                    ' On failure, Excel is closed and exApp is cleared before rethrowing. The
                    ' outer handler then sees Nothing and does not close it a second time.
                    Try
                        ' Gridlines belong to the active window, so each sheet must be activated
                        ' before the setting applies to it.
                        For Each sheet As Excel.Worksheet In exBook.Worksheets
                            sheet.Activate()
                            exApp.ActiveWindow.DisplayGridlines = True
                        Next sheet
                    Catch ex As Exception
                        clsExtended.gf_KillExcelProcess(exApp, exBook)
                        exApp = Nothing
                        Throw
                    End Try

                    exSheet.Select()
                    exSheet.Cells(1, 1).Select()
                    Dim sfreeze As String
                    ' E2 is the anchor cell passed to the freeze helper. In Excel, freezing at E2
                    ' keeps row 1 and columns A to D in view.
                    sfreeze = "E2"

                    clsExtended.gf_FreezePanel(sfreeze, exSheet, exApp, exBook)

                    exSheet.Select()

                    ' The workbook is saved before Excel is shut down, otherwise the renaming and
                    ' formatting would be lost. Clearing exApp keeps the outer handler from
                    ' closing Excel again.
                    exBook.Save()
                    'kill the current process which running
                    clsExtended.gf_KillExcelProcess(exApp, exBook)
                    exApp = Nothing

                    ' The prompt appears only after Excel has been closed. Yes opens the file
                    ' through its shell file association.
                    Dim msgResult As MsgBoxResult = MessageBox.Show(clsError.resourcesError.GetString("OpenExcelFile"), Application.ProductName & " " & Application.ProductVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                    Dim str As New System.Diagnostics.ProcessStartInfo

                    If msgResult = MsgBoxResult.Yes Then
                        str.UseShellExecute = True
                        str.FileName = sLocation & "\" & sExportFileName & ".xls"
                        System.Diagnostics.Process.Start(str)
                    End If

                End If
            Else
                ' Reached when the procedure returns no tables at all.
                gclsError.gf_ErrorHandler(clsError.resourcesError.GetString("NoErrorFound"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            End If
        Catch ex As Exception
            If exApp IsNot Nothing Then
                ' Alerts are turned off so that an unsaved workbook does not block shutdown with a
                ' save prompt.
                exApp.DisplayAlerts = False
                clsExtended.gf_KillExcelProcess(exApp, exBook)
            End If
            Dim sMessage As String
            sMessage = ex.Message
            ' A locked-file error, for example when the .xls is already open in Excel, is replaced
            ' with a shorter message.
            If sMessage.Contains("The process cannot access the file") = True And sMessage.Contains("because it is being used by another process") = True Then
                sMessage = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(sMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
        End Try
    End Sub  'gf_ProcessReport

    ''' <summary>
    ''' A file name is required only when the default-file box is unchecked. Any exception is
    ''' swallowed, and the method returns bValid as last set.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef chkDefaultFile As CheckBox, ByRef txtFileName As TextBox) As Boolean
        Dim bValid As Boolean
        Try
            ErrorProvider.Clear()
            bValid = True
            If Not chkDefaultFile.Checked Then
                If txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, clsError.resourcesError.GetString("InvalidFileName"))
                    bValid = False
                    ' Exit Try skips to the Return, giving False.
                    Exit Try
                End If
            End If
        Catch ex As Exception

        End Try
        Return bValid
    End Function

    ''' <summary>
    ''' A blank location focuses the box and shows LocationBlank. A folder that does not exist shows
    ''' locationNotExists without moving focus.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtImportLocation As FMerge_TextBox) As Boolean
        Try
            ' Assigning the function name sets the return value that the final Return passes back.
            gf_Validate = True
            ErrorProvider.Clear()

            If txtImportLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("LocationBlank"))
                txtImportLocation.Focus()
                Return False
            End If

            If clsExtended.CheckFolderExists(txtImportLocation.Text) = False Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("locationNotExists"))
                Return False
            End If
            Return gf_Validate
        Catch ex As Exception
            ' An exception is reported and counted as a failed validation.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
End Class
