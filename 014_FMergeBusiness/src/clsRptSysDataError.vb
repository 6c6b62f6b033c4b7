' Builds the system data error tracking report as an Excel workbook and validates the form inputs
' that drive it. gf_IntializeForm binds the type lookup to the SysDataError rows of
' M_SystemParameter. gf_ProcessReport reads the chosen ParameterID and runs the matching stored
' procedure for the current company code. It renders the four result tables through the shared
' report helper, then reopens the .xls through Excel interop to rename, format and add a guide
' sheet. The two gf_Validate overloads check the form inputs and the output folder, each clearing
' the ErrorProvider first and returning False on the first failure.
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Microsoft.Reporting.WinForms

Public Class clsRptSysDataError
    Inherits clsData

    'Data members
    Dim gclsReport As New MelbeTor.clsReportView

#Region "Base class overrides"
    ''' <summary>
    ''' The base overrides have empty bodies, so each returns False, or Nothing for the DataSet; the
    ''' overloads below take their arguments from the form.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

#End Region

    ''' <summary>
    ''' Points the lookup at the SysDataError parameters ordered by ParameterID and shows
    ''' Description; gf_ProcessReport later reads the ParameterID column of the chosen row to pick
    ''' the report.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboSysDataType As DrateTix.FMerge_LookUp) As Boolean

        Try

            With cboSysDataType
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'SysDataError' "
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            ' Any failure while setting up the lookup goes to the shared error handler and is not
            ' passed on to the caller.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' sFileName is an optional name chosen by the user and sLocation the output folder; the
    ''' workbook ends up at sLocation\sFilePath.xls.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef ErrorProvider As ErrorProvider, ByRef cboSystemDataType As DrateTix.FMerge_LookUp, ByRef sLocation As String, ByRef sFileName As String)
        Dim xlApp As Excel.Application = New Excel.ApplicationClass
        Dim xlBook As Excel.Workbook
        Dim objRowCount As Integer
        Dim dsExportError As New DataSet
        Dim sTemplate, sDataSource, sGuideSheet, sFilePath As String
        Dim sReportName, sProcedure, sCompanyName, sParameterID As String
        Dim inti As Integer
        Dim prmCompanyCode As SqlClient.SqlParameter
        Dim xlReport As New Microsoft.Reporting.WinForms.ReportViewer
        Try
            ErrorProvider.Clear()
            sReportName = ""
            sTemplate = ""
            sProcedure = ""
            sParameterID = ""
            sFilePath = ""
            objRowCount = 0
            sParameterID = cboSystemDataType.Text("ParameterID")
            sCompanyName = gCompanyName
            sGuideSheet = "Guide"
            sFilePath = sFileName
            ' Each case sets the procedure, title, template and default file name. No other
            ' ParameterID sets them, so they stay empty strings.
            Select Case sParameterID
                Case "1" 'Consol JE - System Data Error
                    sProcedure = "Finproc_Rpt_ConsolJESysDataError"
                    sReportName = "Consol JE System Data Error"
                    If sFilePath = "" Then
                        ' Used only when the user gave no name, so "1" with company name ABC gives
                        ' Consol_JE_SystemDataError_ABC.
                        sFilePath = "Consol_JE_SystemDataError_" & sCompanyName
                    End If
                    sTemplate = "Rpt_ConsolJESysDataError.rdlc"
                Case "2" 'Consol JE - Inter/Intra System Data Error
                    sProcedure = "Finproc_Rpt_ConsolJEInterIntraSysDataError"
                    sReportName = "Consol JE Inter/Intra System Data Error"
                    If sFilePath = "" Then
                        sFilePath = "Consol_JEInterIntra_SystemDataError_" & sCompanyName
                    End If
                    sTemplate = "Rpt_ConsolJEInterIntraSysDataError.rdlc"
                Case "3" 'Budget JE - System Data Error
                    sProcedure = "Finproc_Rpt_BudgetJESysDataError"
                    sReportName = "Budget JE System Data Error"
                    If sFilePath = "" Then
                        sFilePath = "Budget_JE_SystemDataError_" & sCompanyName
                    End If
                    sTemplate = "Rpt_BudgetJESysDataError.rdlc"
            End Select
            'Delete all special character not allow in file name
            gs_ReplaceFileNameNotAllowSpecialChar(sFilePath)

            ' The stored procedure gets the company code through @GroupCode as an int.
            prmCompanyCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)

            ' The same data source name is passed to the report helper for all three report types.
            sDataSource = "DS_Temp_Rpt_QuanliyingSummary"
            prmCompanyCode.Value = gCompanyCode
            dsExportError = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sProcedure, prmCompanyCode)
            ' With no tables, objRowCount stays 0, so the no-error message below is shown.
            If dsExportError.Tables.Count > 0 Then
                With dsExportError

                    ' Exactly four result sets are accepted; any other count shows a message and
                    ' ends the export before Excel is touched.
                    If .Tables.Count = 4 Then
                        ' Each table gets a fixed name by its position in the result, and its rows
                        ' are added to the total, e.g. 3, 0, 2 and 0 rows give 5, so the export
                        ' goes on.
                        For inti = 0 To .Tables.Count - 1

                            If inti = 0 Then
                                .Tables(inti).TableName = "dtExportErr"
                            End If
                            If inti = 1 Then
                                .Tables(inti).TableName = "dtExportIndErr"
                            End If
                            If inti = 2 Then
                                .Tables(inti).TableName = "dtExportCLErr"
                            End If
                            If inti = 3 Then
                                .Tables(inti).TableName = "dtExportCAErr"
                            End If
                            objRowCount = objRowCount + .Tables(inti).Rows.Count
                        Next
                    Else
                        gclsError.gf_ErrorHandler("Error occur while process system data error tracking data", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                        Exit Sub
                    End If
                End With
            End If
            ' If all four tables are empty, there is nothing to report, so the user is told no
            ' error was found and no file is written.
            If objRowCount = 0 Then
                gclsError.gf_ErrorHandler(clsError.resourcesError.GetString("NoErrorFound"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                Exit Sub
            End If
            ' If the folder does not exist, nothing is exported and no message is shown here.
            If CheckFolderExists(sLocation) Then
                gclsReport.gf_ExecuteExcel2ReportPara(xlReport, dsExportError, sReportName, sDataSource, sTemplate, sFilePath, sCompanyName, "", sLocation)
                ' Reopens the file just written by the report helper, which is expected to hold
                ' the four tables as Sheet1 to Sheet4.
                xlBook = xlApp.Workbooks.Open(sLocation & "\" & sFilePath & ".xls")
                'worksheet at Sheet1
                With xlBook.Sheets("Sheet1")
                    .Name = "FS_Error"
                End With
                ' Sheets 2 to 4 lose their first row while Sheet1 keeps it.
                With xlBook.Sheets("Sheet2")
                    .Range("A1", "A1").EntireRow.Delete()
                    .Name = "IndSegment_Error"
                End With
                With xlBook.Sheets("Sheet3")
                    .Range("A1", "A1").EntireRow.Delete()
                    .Name = "CustLocation_Error"
                End With
                With xlBook.Sheets("Sheet4")
                    .Range("A1", "A1").EntireRow.Delete()
                    .Name = "AssetLocation_Error"
                End With

                'Show borderline line gridline 
                Try
                    ' DisplayGridlines belongs to the active window, so each sheet must be
                    ' activated in turn for the setting to reach it.
                    For Each xlsheet As Excel.Worksheet In xlBook.Worksheets
                        xlsheet.Activate()
                        xlApp.ActiveWindow.DisplayGridlines = True
                    Next
                Catch ex As Exception
                    ' A failure here only closes Excel; the steps below still run against the same
                    ' objects.
                    gf_KillExcelProcess(xlApp, xlBook)
                End Try

                ' FREEZEPANE
                With xlBook.Sheets("FS_Error")
                    .Select()
                    .Cells(1, 1).Select()
                    Call gf_FreezePanel("E2", xlBook.Sheets("FS_Error"), xlApp, xlBook)
                End With
                With xlBook.Sheets("IndSegment_Error")
                    .Select()
                    .Cells(1, 1).Select()
                    Call gf_FreezePanel("E2", xlBook.Sheets("IndSegment_Error"), xlApp, xlBook)
                End With
                With xlBook.Sheets("CustLocation_Error")
                    .Select()
                    .Cells(1, 1).Select()
                    Call gf_FreezePanel("E2", xlBook.Sheets("CustLocation_Error"), xlApp, xlBook)
                End With
                With xlBook.Sheets("AssetLocation_Error")
                    .Select()
                    .Cells(1, 1).Select()
                    Call gf_FreezePanel("E2", xlBook.Sheets("AssetLocation_Error"), xlApp, xlBook)
                End With

                'Added Sheet
                xlBook.Sheets.Add(After:=xlBook.Worksheets(xlBook.Worksheets.Count))

                'Edit sheet 5 when adding 
                With xlBook.Worksheets(xlBook.Worksheets.Count)
                    .Name = sGuideSheet
                    ' Text rows have wrapping turned off so each long sentence spills across the
                    ' empty cells to its right instead of growing the row height.
                    .Range("A1").EntireRow.WrapText = False
                    .Cells(1, 1) = "Error Solving Guide"
                    .Cells(1, 1).Font.Bold = True
                    .Range("A3").EntireRow.WrapText = False
                    .Range("A4").EntireRow.WrapText = False
                    .Cells(3, 1) = "If there is any error showed in ""FS_Error"", ""Ind_Error"", ""CL_Error"" or ""CA_Error"" worksheets,"
                    .Cells(4, 1) = "please refer to the following steps to solve error:"
                    .Range("A6").EntireRow.WrapText = False
                    .Range("A7").EntireRow.WrapText = False
                    .Cells(6, 2) = "a)"
                    .Cells(6, 3) = "To login in financial year and period as indicated in Column A and B of respective"
                    .Cells(7, 3) = "worksheet;"
                    .Range("A9").EntireRow.WrapText = False
                    .Range("A10").EntireRow.WrapText = False
                    .Cells(9, 2) = "b)"
                    .Cells(9, 3) = "To open journal entry indicated in last column (Suggestion Journal No) of respective "
                    .Cells(10, 3) = "worksheet and then save the journal entry;"
                    .Range("A12").EntireRow.WrapText = False
                    .Range("A13").EntireRow.WrapText = False
                    .Range("A14").EntireRow.WrapText = False
                    .Range("A15").EntireRow.WrapText = False
                    .Cells(12, 2) = "c)"
                    .Cells(12, 3) = "If there is no journal entry shown in last column (Suggestion Journal No) of "
                    .Cells(13, 3) = "respective worksheet, user is required to create and save a temporary journal entry"
                    .Cells(14, 3) = "which contains the particular COA L4 code as indicated in Column E & F. User may"
                    .Cells(15, 3) = "then delete the temporary journal entry;"

                    ' The Inter/Intra report ("2") adds a four-line paragraph at rows 17 to 20,
                    ' which pushes the note and steps d and e down five rows: 17 to 22, 21 to 26
                    ' and 23 to 28.
                    If sParameterID <> "2" Then

                        .Range("A17").EntireRow.WrapText = False
                        .Range("A18").EntireRow.WrapText = False
                        .Range("A19").EntireRow.WrapText = False
                        .Cells(17, 3) = "Note: If the COA L4 code in Column E & F is ""Current Profit & Loss"", user is "
                        .Cells(18, 3) = "required to select any other SOPL item in journal entry because user is not allowed to"
                        .Cells(19, 3) = "select ""Current Profit & Loss"" account code in journal entry."

                        .Range("A21").EntireRow.WrapText = False
                        .Cells(21, 2) = "d)"
                        .Cells(21, 3) = "To repeat Step (a) to (d) for solving another error, if any;"

                        .Range("A23").EntireRow.WrapText = False
                        .Cells(23, 2) = "e)"
                        .Cells(23, 3) = "To process System Data Error Tracking again to ensure no more error."

                    Else
                        .Range("A17").EntireRow.WrapText = False
                        .Range("A18").EntireRow.WrapText = False
                        .Range("A19").EntireRow.WrapText = False
                        .Range("A20").EntireRow.WrapText = False

                        .Cells(17, 3) = "The Inter/Intra Segment checkbox in journal entry form must be checked and, in the "
                        .Cells(18, 3) = "Inter/Intra pop-up window, to select Inter Segment for respective segment type. "
                        .Cells(19, 3) = "You should select Inter Segment for Business Segment, Customer Location and "
                        .Cells(20, 3) = "Assets Location and save journal."

                        .Range("A22").EntireRow.WrapText = False
                        .Range("A23").EntireRow.WrapText = False
                        .Range("A24").EntireRow.WrapText = False
                        .Cells(22, 3) = "Note: If the COA L4 code in Column E & F is ""Current Profit & Loss"", user is "
                        .Cells(23, 3) = "required to select any other SOPL item in journal entry because user is not allowed to"
                        .Cells(24, 3) = "select ""Current Profit & Loss"" account code in journal entry."

                        .Range("A26").EntireRow.WrapText = False
                        .Cells(26, 2) = "d)"
                        .Cells(26, 3) = "To repeat Step (a) to (d) for solving another error, if any;"

                        .Range("A28").EntireRow.WrapText = False
                        .Cells(28, 2) = "e)"
                        .Cells(28, 3) = "To process System Data Error Tracking again to ensure no more error."

                    End If

                    'Format columns size 
                    .Columns(1).ColumnWidth = 2
                    ' Columns A and B are kept narrow as margin and step label, and column C is
                    ' fitted to the longest guide sentence.
                    .Columns(2).ColumnWidth = 5
                    .Columns(3).autofit()
                    'Transfer sheet 5 to correct index
                    .Move(Before:=xlBook.Sheets("FS_Error"))
                End With
                ' For "2", the FS_Error sheet is removed after the guide has been moved before it,
                ' so the guide stays first and IndSegment_Error follows.
                If sParameterID <> "2" Then

                    xlBook.Sheets("FS_Error").Select()
                Else
                    'Change index sheet
                    xlApp.DisplayAlerts = False
                    xlBook.Sheets("FS_Error").Delete()
                    xlApp.DisplayAlerts = True
                    xlBook.Sheets("IndSegment_Error").Select()
                End If

                ' The guide is selected last so the saved workbook opens on it.
                xlBook.Sheets(sGuideSheet).Select()
                xlBook.Save()
                ' Excel is closed before the prompt so the saved file is released and can be
                ' opened by the user.
                gf_KillExcelProcess(xlApp, xlBook)
                Dim result As MsgBoxResult
                result = MessageBox.Show(clsError.resourcesError.GetString("OpenExcelFile"), Application.ProductName & " " & Application.ProductVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                Dim prs As ProcessStartInfo = New ProcessStartInfo
                If result = MsgBoxResult.Yes Then
                    ' Shell execute opens the .xls with whatever program the system has registered
                    ' for that extension.
                    prs.UseShellExecute = True
                    prs.FileName = sLocation & "\" & sFilePath & ".xls"
                    System.Diagnostics.Process.Start(prs)
                End If
            End If
        Catch ex As Exception
            Dim strMessage As String
            strMessage = ex.Message
            ' Both phrases must be present for the file-in-use error to be replaced by a shorter
            ' message saying the workbook is already open; any other message is shown unchanged.
            If strMessage.Contains("The process cannot access the file") And _
                strMessage.Contains("because it is being used by another process") Then
                strMessage = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(strMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
        Finally
            ' Runs on every exit path, including the early Exit Sub cases, to release the Excel
            ' objects.
            gf_KillExcelProcess(xlApp, xlBook)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when a system data type is chosen and, if the default file option is off,
    ''' a file name has been typed; the first failing control gets the error mark.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboSystemDataType As DrateTix.FMerge_LookUp, _
                                ByRef chkDefaultFile As CheckBox, ByRef txtFileName As TextBox) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            ' Whitespace alone counts as empty, here and for the file name.
            If cboSystemDataType.Text.Trim = "" Then
                ErrorProvider.SetError(cboSystemDataType, clsError.resourcesError.GetString("InvalidSysDataType"))
                Return False
            End If

            ' The file name is needed only when the default name is not used; gf_ProcessReport
            ' then builds its own name from the company name.
            If chkDefaultFile.Checked = False Then
                If txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, clsError.resourcesError.GetString("InvalidFileName"))
                    Return False
                End If
            End If

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Checks the output folder: it must be non-blank and must exist; a blank value also moves
    ''' focus to the box.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtImportLocation As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()
            If txtImportLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("LocationBlank"))
                txtImportLocation.Focus()
                Return False
            End If
            ' CheckFolderExists is the same check gf_ProcessReport makes before exporting, so a
            ' folder that passes here also passes there at that moment.
            If CheckFolderExists(txtImportLocation.Text) = False Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("locationNotExists"))
                Return False
            End If
            Return gf_Validate

        Catch ex As Exception
            ' Errors are reported through the shared handler with False and the location is
            ' treated as invalid.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

End Class
