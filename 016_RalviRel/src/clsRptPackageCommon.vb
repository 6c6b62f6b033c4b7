' Supports building an Excel report package from a grid of selectable rows. The flow checks that
' at least one row is ticked in its "Select" column, creates a workbook with a "Summary" sheet at
' a folder and file name typed into text boxes, then reopens that workbook and deletes every sheet
' whose name does not match a ticked row. Both Excel methods build the path the same way, so they
' must be given the same text boxes. The Excel methods report failures with a message box and
' return False. The permission and folder checks route exceptions to the shared error handler and
' return False instead.
Imports DrateTix
Imports FMergeBusiness
Imports System.IO
Imports Microsoft.Office.Interop

Public Class clsRptPackageCommon

#Region " Common "
    ''' <summary>
    ''' Returns True as soon as one row's "Select" cell is True. An empty grid, a grid with no
    ''' ticked row, or any exception (such as a grid without a "Select" column) gives False.
    ''' </summary>
    Public Function gf_ValidateCommonCopy(ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Try
            'by default... no selected copy
            gf_ValidateCommonCopy = False
            With dgvDetails
                If .Rows.Count > 0 Then
                    Dim iRow As Integer
                    For iRow = 0 To .Rows.Count - 1
                        With .Rows.Item(iRow)
                            If .Cells("Select").Value = True Then
                                'copy is selected
                                gf_ValidateCommonCopy = True
                                ' Only the existence of a ticked row matters, so the scan stops at
                                ' the first one.
                                Exit For
                            End If
                        End With
                    Next iRow
                End If
            End With
        Catch ex As Exception
            gf_ValidateCommonCopy = False
        End Try
    End Function

    ''' <summary>
    ''' The return value reports success, while the ByRef blnCreateExcel is an output set to True
    ''' only when a new workbook was actually saved.
    ''' </summary>
    Public Function gf_CreateExcelFile(ByRef txtLocation As FMerge_TextBox, _
                                       ByRef txtFileName As FMerge_TextBox, _
                                       ByRef blnCreateExcel As Boolean) As Boolean
        Dim sFullFilename As String
        Dim xlApp As Excel.Application = Nothing
        Dim xlWkBk As Excel.Workbook = Nothing
        Dim xlWkSht As Excel.Worksheet
        Dim sNewFilenameWExt As String
        Try
            gf_CreateExcelFile = True
            'if the file does not exists... creates a new file..
            sFullFilename = txtLocation.Text & "\" & txtFileName.Text & ".xlsx"
            ' The path is checked untrimmed, as it is saved here and opened by the later steps.
            ' If the file already exists, nothing is created, blnCreateExcel is left unchanged and
            ' the function still returns True.
            If File.Exists(sFullFilename) = False Then
                'get new filename
                sNewFilenameWExt = txtLocation.Text & "\" & txtFileName.Text
                'create excel application
                xlApp = New Excel.Application
                xlWkBk = xlApp.Workbooks.Add
                ' A new workbook's first sheet is renamed to "Summary" so the later steps can find
                ' it by that name.
                xlWkBk.Sheets.Item(1).Name = "Summary"
                xlWkSht = xlWkBk.Sheets("Summary")
                ' Alerts are switched off before SaveAs, so no confirmation prompt can stall the
                ' unseen Excel instance.
                xlApp.DisplayAlerts = False
                'save file in specified location
                xlWkBk.SaveAs(sNewFilenameWExt)

                'releasing com objects.
                Call clsExtended.gf_KillExcelProcess(xlApp, xlWkBk)
                blnCreateExcel = True
            End If
        Catch ex As Exception
            ' On failure the user sees the message, the result becomes False, and the same release
            ' call as the success path runs.
            MsgBox(ex.Message)
            gf_CreateExcelFile = False
            Call clsExtended.gf_KillExcelProcess(xlApp, xlWkBk)
        End Try
    End Function

    ''' <summary>
    ''' Example: with ticked rows "Summary" and "B" and sheets Summary, B and C, only C is deleted.
    ''' The first ticked row's value names the sheet that is activated before the deletions and
    ''' again before saving.
    ''' </summary>
    Public Function gf_RemoveUnwantedWorksheet(ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                               ByRef sSelectColDesc As String, _
                                               ByRef txtLocation As FMerge_TextBox, _
                                               ByRef txtFileName As FMerge_TextBox) As Boolean
        Dim dtTemp As DataTable
        Dim sFilename As String
        Dim xlApp As Excel.Application = Nothing
        Dim xlWkBk As Excel.Workbook = Nothing
        Dim xlWkSht As Excel.Worksheet
        Dim xlSummaryWkSht As Excel.Worksheet
        Dim iWkSht As Integer
        Dim sWkShtName As String
        Dim dtRow As DataRow
        Dim dtRows() As DataRow
        Dim sFilter As String
        Dim sSummarySheetName As String
        Dim iRow As Integer
        Try
            gf_RemoveUnwantedWorksheet = True
            '---------------------------------------------------------------------------
            sSummarySheetName = ""
            '---------------------------------------------------------------------------
            'get list of selected components to check against worksheet created for each copy.
            dtTemp = New DataTable
            ' A one-column table holds the ticked values, so each sheet name can be looked up with
            ' DataTable.Select.
            dtTemp.Columns.Add(sSelectColDesc, GetType(System.String))
            With dgvDetail
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        If .Rows.Item(iRow).Cells("Select").Value = True Then
                            ' The first ticked row supplies the summary sheet name. If no row is
                            ' ticked, the name stays empty, the sheet lookup below fails, and the
                            ' Catch returns False.
                            If dtTemp.Rows.Count = 0 Then
                                'store summary worksheet name...
                                sSummarySheetName = .Rows.Item(iRow).Cells(sSelectColDesc).Value
                            End If
                            dtRow = dtTemp.NewRow
                            dtRow.Item(sSelectColDesc) = .Rows.Item(iRow).Cells(sSelectColDesc).Value
                            dtTemp.Rows.Add(dtRow)
                        End If
                    Next iRow
                End If
            End With
            '---------------------------------------------------------------------------
            'get filename
            sFilename = txtLocation.Text & "\" & txtFileName.Text & ".xlsx"
            'create excel application
            xlApp = New Excel.Application
            ' Alerts are off from the start, so neither a sheet deletion nor saving back to the
            ' path the workbook was opened from stops on a hidden Excel prompt.
            xlApp.DisplayAlerts = False
            xlWkBk = xlApp.Workbooks.Open(sFilename)
            xlSummaryWkSht = xlWkBk.Sheets(sSummarySheetName)
            xlSummaryWkSht.Select()
            '---------------------------------------------------------------------------
            For iWkSht = xlWkBk.Worksheets.Count To 1 Step -1
                xlWkSht = xlWkBk.Sheets(iWkSht)
                sWkShtName = xlWkSht.Name
                'check if sheet name exist...
                sFilter = sWkShtName
                ' Single quotes are doubled to escape them inside the Select string literal; for
                ' example, a sheet named O'Neil becomes 'O''Neil'.
                sFilter = sFilter.Replace("'", "''")
                ' The column name is inserted without brackets, so sSelectColDesc must be usable
                ' as a plain column name in a filter expression.
                dtRows = dtTemp.Select(sSelectColDesc & " = '" & sFilter & "'")
                If dtRows.Length = 0 Then
                    'delete unwanted worksheet..
                    xlWkSht.Delete()
                End If
            Next iWkSht
            '---------------------------------------------------------------------------
            xlSummaryWkSht.Select()
            xlWkBk.SaveAs(sFilename)

            'releasing com objects.
            Call clsExtended.gf_KillExcelProcess(xlApp, xlWkBk)
        Catch ex As Exception
            MsgBox(ex.Message)
            gf_RemoveUnwantedWorksheet = False
            Call clsExtended.gf_KillExcelProcess(xlApp, xlWkBk)
        End Try
    End Function

    ''' <summary>
    ''' blnIsSave chooses which permission to check for sFunction against the current user group:
    ''' True checks save rights, False checks delete rights. Any exception is treated as access
    ''' denied.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean, _
                                              ByRef sFunction As String) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                'check if user has access to save data...
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm(sFunction, clsData.UserGroupId)
            Else
                'check if user has access to Delete data...
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm(sFunction, clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the process permission for sFunction in the same way as the save and delete checks.
    ''' An exception again gives False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities(ByRef sFunction As String) As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            'check if user has access to save batch...
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm(sFunction, clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Runs two checks in order, stopping at the first failure, which puts an error mark on the
    ''' text box and returns False. Only the blank case also moves focus to the box. The folder
    ''' check uses the untrimmed text.
    ''' </summary>
    Public Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                               ByRef txtImportLocation As FMerge_TextBox) As Boolean
        Try
            gf_Validate = True
            ' Clearing first removes any error mark left by an earlier call.
            ErrorProvider.Clear()
            If txtImportLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("LocationBlank"))
                txtImportLocation.Focus()
                gf_Validate = False
                Exit Function
            End If

            If clsExtended.CheckFolderExists(txtImportLocation.Text) = False Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("locationNotExists"))
                gf_Validate = False
                Exit Function
            Else
                'complete validation
                gf_Validate = gf_Validate
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function
#End Region

End Class
