' Exports the JE inter/intra error listing to an Excel workbook and then tidies the workbook
' through Excel automation. The validation overloads check the target folder and file name before
' gf_ProcessReport runs. gf_ProcessReport runs a stored procedure for the current group, renders
' the single result table through an RDLC report to an .xls file, and reopens that file to rename
' the sheet, show gridlines and freeze panes. Finally it offers to open the file. One Excel
' instance is created per call and is always released in the Finally block, whichever path the
' call takes.
Imports System.IO
Imports System.Data.SqlClient
Imports Microsoft.Reporting.WinForms.ReportViewer
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Office.Core
Imports Excel = Microsoft.Office.Interop.Excel

Imports DrateTix
Imports FMergeControl.clsCommon
Imports MelbeTor
Imports System.Runtime.InteropServices
Imports System.Text

Public Class clsRptInterIntraError : Inherits clsData
    ''' <summary>
    ''' Report helper that renders a DataSet through an RDLC file to an Excel file on disk.
    ''' </summary>
    Dim gclsReport As New MelbeTor.clsReportView

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    Public Sub gf_ProcessReport(ByRef ErrorProvider As ErrorProvider, ByRef sLocation As String, ByRef sFileName As String)

        ' -------------------------------------------------------
        ' Purpose       : Process report
        ' --------------------------------------------------------
        Dim oExcelApplication As New Excel.Application
        Dim oWorkBook As Excel.Workbook
        Dim TotalErr As Integer

        Try

            ErrorProvider.Clear()


            Dim dsRptInterIntraError As New DataSet

            Dim rcviewer As New Microsoft.Reporting.WinForms.ReportViewer
            Dim stReportTittle As String = ""
            Dim stRDLCFileName As String = ""
            Dim stOutputFileName As String = ""
            Dim stStoreprocduce As String = ""
            Dim stStoreprocduce_Export As String = ""
            Dim stDataSetName_export As String = ""
            Dim stCompanyCode As String = ""


            Dim iIndex_Export As Integer

            Dim pItemP3D As SqlParameter

            ' Used for the default file name and passed to the report, while gCompanyCode below is
            ' what filters the data.
            stCompanyCode = gCompanyName

            stOutputFileName = sFileName


            stStoreprocduce_Export = "Finproc_Rpt_JEInterIntraError"
            stReportTittle = "JE Inter_Intra Error"

            ' A blank name from the caller falls back to a default built from the company name,
            ' e.g. "ABC" gives "JE_InterIntra_Error_ABC".
            If stOutputFileName = "" Then
                stOutputFileName = "JE_InterIntra_Error_" & stCompanyCode
            End If
            stRDLCFileName = "Rpt_JEInterIntraError.rdlc"
            ' The name is passed through this before any path is built from it, so the export and
            ' the later Workbooks.Open use the same name.
            gs_ReplaceFileNameNotAllowSpecialChar(stOutputFileName)


            pItemP3D = New SqlParameter("@GroupCode", SqlDbType.Int)
            stDataSetName_export = "DS_Temp_Rpt_QuanliyingSummary"
            pItemP3D.Value = gCompanyCode

            ' The procedure takes only @GroupCode, an Int filled from gCompanyCode.
            dsRptInterIntraError = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, stStoreprocduce_Export, pItemP3D)
            TotalErr = 0
            If dsRptInterIntraError.Tables.Count > 0 Then
                With dsRptInterIntraError
                    ' Exactly one result table is accepted; any other count shows an error and
                    ' stops before anything is written. That one table is renamed dtExportErr.
                    If .Tables.Count = 1 Then
                        For iIndex_Export = 0 To .Tables.Count - 1
                            If iIndex_Export = 0 Then
                                .Tables(iIndex_Export).TableName = "dtExportErr"
                            End If

                            ' TotalErr ends up as the row count of dtExportErr, since only one
                            ' table can reach this loop.
                            TotalErr = TotalErr + .Tables(iIndex_Export).Rows.Count
                        Next
                    Else
                        gclsError.gf_ErrorHandler("Error occur while process system data error tracking data", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                        Exit Sub
                    End If

                End With
                ' An empty result means there are no errors to list, so no file is produced.
                If TotalErr = 0 Then
                    gclsError.gf_ErrorHandler(resourcesError.GetString("NoErrorFound"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                    Exit Sub
                End If

                '----------------------------------------------------------
                If CheckFolderExists(sLocation) = True Then
                    ' Writes sLocation\stOutputFileName.xls; the next line reopens exactly that
                    ' path, so both must build the name the same way.
                    gclsReport.gf_ExecuteExcel2ReportPara(rcviewer, dsRptInterIntraError, stReportTittle, stStoreprocduce_Export, stRDLCFileName, stOutputFileName, gCompanyName, , sLocation)

                    oWorkBook = oExcelApplication.Workbooks.Open(sLocation & "\" & stOutputFileName & ".xls")

                    ' The rendered workbook is expected to contain a sheet named after the RDLC
                    ' report; if it is missing, the exception goes to the outer Catch.
                    Dim excelSheet As Excel.Worksheet = CType(oWorkBook.Sheets("Rpt_JEInterIntraError"), Excel.Worksheet)
                    With excelSheet
                        .Name = "InterIntra_Error"
                    End With
                    Try
                        ' Each sheet must be activated in turn because DisplayGridlines is set on
                        ' the active window, not on the sheet.
                        For Each ws As Excel.Worksheet In oWorkBook.Worksheets
                            ws.Activate()
                            oExcelApplication.ActiveWindow.DisplayGridlines = True

                        Next
                    Catch ex As Exception
                        gf_KillExcelProcess(oExcelApplication, oWorkBook)
                    End Try
                    excelSheet.Select()
                    excelSheet.Cells(1, 1).Select()
                    'Purpose : Freeze Pane 
                    Dim strtemp As String
                    strtemp = "C2"
                    ' Passes cell C2 as the freeze anchor for the renamed sheet.
                    gf_FreezePanel(strtemp, excelSheet, oExcelApplication, oWorkBook)
                    excelSheet.Select()


                    oWorkBook.Save()
                    oWorkBook.Close(False)
                    ' Cleared after a normal close so that the Finally block does not close the
                    ' workbook a second time.
                    oWorkBook = Nothing

                    'Purpose : Confirm to open file
                    Dim button As Microsoft.VisualBasic.MsgBoxResult
                    ' Only a Yes answer opens the saved file, through the shell's default program
                    ' for .xls.
                    button = MessageBox.Show(resourcesError.GetString("OpenExcelFile"), Application.ProductName & " " & Application.ProductVersion.ToString, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                    Dim alert As New ProcessStartInfo

                    '---------------------------------------------
                    If button = Microsoft.VisualBasic.MsgBoxResult.Yes Then

                        'Temporary approach:
                        alert.UseShellExecute = True
                        alert.FileName = sLocation & "\" & stOutputFileName & ".xls"
                        'Open the default
                        Process.Start(alert)
                    End If
                End If
                '----------------------------------------------------------
            Else
                ' Reached when the procedure returns no tables at all; shown the same way as an
                ' empty result.
                gclsError.gf_ErrorHandler(resourcesError.GetString("NoErrorFound"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)

            End If


        Catch ex As Exception
            Dim sMessage As String = ex.Message
            ' A file-lock message, such as when the .xls is already open in Excel, is replaced
            ' with a friendlier resource text.
            If sMessage.Contains("The process cannot access the file") And sMessage.Contains("because it is being used by another process") Then
                sMessage = clsError.resourcesError.GetString("ExcelFileOpen")
            End If
            gclsError.gf_ErrorHandler(sMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)

        Finally
            ' Close and Quit are wrapped in their own Try so that a failing Excel call cannot skip
            ' ReleaseComObject.
            Try
                If oWorkBook IsNot Nothing Then
                    oWorkBook.Close(False)
                End If
                oExcelApplication.Quit()
            Catch
            End Try
            ReleaseComObject(oExcelApplication)
        End Try

    End Sub


    ''' <summary>
    ''' Returns False when the location check fails or, with the default-file box cleared, when the
    ''' custom file name is blank.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtImportLocation As FMerge_TextBox, ByRef chkDefaultFile As CheckBox _
                                , ByRef txtFileName As TextBox) As Boolean

        ' Purposes     : Validate specific infomation before user export by Default Name

        ' Arguments    : ErrorProvider, txtImportLocation
        ' Return       : Boolean. True = Valid, False = Not Valid

        Try
            ErrorProvider.Clear()

            gf_Validate = True

            ' Reuses the location-only overload, so the folder rules live in one place.
            If gf_Validate(ErrorProvider, txtImportLocation) = False Then
                gf_Validate = False
                Exit Function
            End If

            If chkDefaultFile.Checked = False Then
                If txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, resourcesError.GetString("InvalidFileName"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' A blank location gets the LocationBlank error and focus; a location that does not exist gets
    ''' locationNotExists. Any exception is reported and gives False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtImportLocation As FMerge_TextBox) As Boolean

        ' Purposes     : Validate specific infomation before user export
        ' Arguments    : ErrorProvider, txtImportLocation
        ' Return       : Boolean. True = Valid, False = Not Valid

        Try
            gf_Validate = True

            ErrorProvider.Clear()

            If txtImportLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtImportLocation, resourcesError.GetString("LocationBlank"))
                txtImportLocation.Focus()
                gf_Validate = False
                Exit Function
            ElseIf CheckFolderExists(txtImportLocation.Text) = False Then
                ErrorProvider.SetError(txtImportLocation, resourcesError.GetString("locationNotExists"))
                gf_Validate = False
                Exit Function
            End If

            gf_Validate = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function
        End Try

    End Function

End Class
