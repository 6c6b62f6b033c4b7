' Windows form that keeps named conversion settings (source and output folders, start row, four
' letter-only column fields, prefix, rounding thresholds and two flags) and uses them to
' batch-convert the Excel workbooks in a folder. Picking or typing a description in cboDescription
' loads those settings. They are saved or deleted through pclsEntity, and every edit handler sets
' mblnDirty so closing or switching records can offer to save first. Import lists the folder's
' .xls and .xlsx files as rows of dgExcel. Process then walks the ticked rows and reads each sheet
' through a temporary copy, applying the exclusion, rounding and trimming steps of
' pclsTrxFormatTB. It writes the outputs to the export folder and records an audit entry, showing
' status and progress on each row. Long operations run BackgroundProcessBar on a background
' thread, and their Finally blocks stop it and restore the form.
Imports FMergeBusiness
Imports System.IO
Imports Microsoft.Office.Interop
Imports DrateTix
Imports System.Drawing.Drawing2D
Imports VbPowerPack

Public Class Trx_FormatTB
    ''' <summary>
    ''' Holds the last answer from the prompts in cboDescription_Validated and dgExcel_CellClick; it
    ''' is only compared right after being set.
    ''' </summary>
    Dim lngMessage As MsgBoxResult
    ''' <summary>
    ''' Supplies field validation and the per-sheet conversion steps that Process chains together.
    ''' </summary>
    Private pclsTrxFormatTB As New clsTrxFormatTB
    ''' <summary>
    ''' Supplies the security checks and the loading, saving and deleting of stored settings, and
    ''' fills the grids and description list.
    ''' </summary>
    Private pclsEntity As New clsEntity
    ''' <summary>
    ''' Holds a clsData.Modified value. Edit handlers set it to Modified, while loading, clearing
    ''' and saving set it back to Unchanged. The reset always comes after the field assignments,
    ''' because those assignments raise the same TextChanged handlers. It is handed to gf_CloseForm
    ''' and gf_NavigateRecord.
    ''' </summary>
    Public mblnDirty = clsData.Modified.Unchanged
    ''' <summary>
    ''' Description whose settings are currently on the form. cboDescription_Validated compares
    ''' against it to skip reloading the same record, and uses it as the name to save under before
    ''' switching.
    ''' </summary>
    Dim sBatchName As String = ""
    ''' <summary>
    ''' Default folder read in clearForm and replaced by btnSetDefaultDir; it fills both location
    ''' boxes after a clear and seeds the import browse dialog.
    ''' </summary>
    Dim sConsoleDefaultDir As String = ""

    Private Sub Trx_TBFormat_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Grids and description list are filled before clearForm, and mblnDirty is reset after it
        ' because clearForm's assignments mark the form Modified. The view-rights check runs last,
        ' so a user without rights sees the form close right after loading.
        pclsEntity.gf_IntializeFromatExcelForm(Me.dgExcel, Me.dgResult, Me.cboDescription)

        clearForm()
        mblnDirty = clsData.Modified.Unchanged

        Dim blnHasRights As Boolean

        blnHasRights = clsData.gf_ValidateAllowViewForm("TBConverter", clsData.UserGroupId, False)
        If blnHasRights = False Then
            Me.Close()
        End If
    End Sub

    '-----------------------------Button Click------------------------------------------
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Only a Yes result is acted on here. It runs the Save & Close path, which closes the form
        ' only when the security check, validation and save all succeed.
        If clsData.gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim lngReturnStatusStatus As Integer
        Dim bln_CloseForm As Boolean
        ' An empty description, or a 0 from gf_RetrieveDeleteRecordFormatTB, ends the handler
        ' before the splash thread starts, so nothing needs undoing.
        If cboDescription.Text = "" Then
            Exit Sub
        Else
            lngReturnStatusStatus = pclsEntity.gf_RetrieveDeleteRecordFormatTB(cboDescription.Text)
            If lngReturnStatusStatus = 0 Then
                Exit Sub
            End If
        End If

        Dim objErrorProvider As New ErrorProvider
        Dim trSplash As Threading.Thread = Nothing
        ' BackgroundProcessBar runs on its own thread so it keeps moving while this handler blocks
        ' the UI thread. IsBackground lets the process exit even if that thread is still running,
        ' and the Finally block stops the animation through SplashFrom.LoadingCircle1.
        trSplash = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        trSplash.Priority = Threading.ThreadPriority.Highest
        trSplash.IsBackground = True
        trSplash.Start()
        Try
            With pclsEntity
                If .gf_ValidateUserSecurities("TBConverter", False) = True Then
                    ' The value from gf_RetrieveDeleteRecordFormatTB goes to the confirmation, and
                    ' only Yes continues. The delete then goes through the same call the Save
                    ' buttons use, with its boolean argument True where they pass False.
                    If clsData.gf_DeleteTrans(lngReturnStatusStatus) = Windows.Forms.DialogResult.Yes Then
                        If .gf_SaveRecordFromatExcel(Me.dgExcel, Me.cboDescription, Me.txtImportLocation, Me.txtExportLocation, Me.txtStartRow, Me.txtAccCode, Me.txtDesc, Me.txtDr, Me.txtCr, Me.ChkCOA, Me.txtPrefix, Me.txtMinThres, Me.txtMaxThres, Me.chkDIsableRoundDiff, True, Me.Name) Then
                            ' After success the form is cleared and the description list reloaded.
                            ' The flag is reset last, because clearForm marks it Modified.
                            clearForm()
                            .gf_IntializeFromatExcelForm(Me.dgExcel, Me.dgResult, Me.cboDescription)
                            mblnDirty = clsData.Modified.Unchanged
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
            ' Runs on success, on failure and on every early exit inside the Try, so the cursor
            ' and the splash are always restored.
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        End Try
    End Sub


    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Dim sReturnStatus As String
        Dim blnClearForm, blnCloseForm As Boolean

        Try
            ' The steps run in a fixed order: security, then Save-mode validation, then the save.
            ' The form closes only when all three pass, and an exception goes to gf_ErrorHandler
            ' and leaves the form open.
            If pclsEntity.gf_ValidateUserSecurities("TBConverter", True) Then
                If pclsTrxFormatTB.gf_Validate(ErrorProvider, txtImportLocation, cboDescription, txtExportLocation, txtStartRow, txtAccCode, txtDesc, txtDr, txtCr, txtPrefix, "Save", txtMinThres, txtMaxThres) Then
                    If pclsEntity.gf_SaveRecordFromatExcel(dgExcel, cboDescription, txtImportLocation, txtExportLocation, txtStartRow, txtAccCode, txtDesc, txtDr, txtCr, ChkCOA, txtPrefix, txtMinThres, txtMaxThres, chkDIsableRoundDiff, False, Me.Name) Then
                        Me.Close()
                    End If
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
        End Try
    End Sub

    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Dim sReturnStatus As String
        Dim blnClearForm, blnCloseForm As Boolean

        Try
            With pclsTrxFormatTB
                If pclsEntity.gf_ValidateUserSecurities("TBConverter", True) Then
                    If .gf_Validate(ErrorProvider, txtImportLocation, cboDescription, txtExportLocation, txtStartRow, txtAccCode, txtDesc, txtDr, txtCr, txtPrefix, "Save", txtMinThres, txtMaxThres) Then
                        If pclsEntity.gf_SaveRecordFromatExcel(dgExcel, cboDescription, txtImportLocation, txtExportLocation, txtStartRow, txtAccCode, txtDesc, txtDr, txtCr, ChkCOA, txtPrefix, txtMinThres, txtMaxThres, chkDIsableRoundDiff, False, Me.Name) Then
                            ' The form is reset for a new record: clearForm defaults, a reloaded
                            ' description list, the prefix preset to TB (clearForm leaves it
                            ' empty) and an Unchanged flag. sBatchName is cleared so
                            ' cboDescription_Validated no longer sees a previous record to save
                            ' before switching.
                            clearForm()
                            pclsEntity.gf_IntializeFromatExcelForm(Me.dgExcel, Me.dgResult, Me.cboDescription)
                            Me.txtPrefix.Text = "TB"
                            mblnDirty = clsData.Modified.Unchanged
                            sBatchName = ""
                        End If
                    End If
                End If

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
        End Try
    End Sub


    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' Batch-process rights are checked before the form is disabled, so a refused user leaves
        ' the form untouched.
        If pclsEntity.gf_ValidateBatchProcessUserSecurities("TBConverter") = False Then
            Exit Sub
        End If

        ' Disabling the whole form blocks clicks while the loop below pumps messages with
        ' DoEvents. The Finally block re-enables it on every exit path.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Dim trSplash As Threading.Thread = Nothing
        trSplash = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        trSplash.Priority = Threading.ThreadPriority.Highest
        trSplash.IsBackground = True
        trSplash.Start()
        Try
            Dim blnFound As Boolean
            Dim blnBjustabove As Boolean
            Dim blnRoundDiff As Boolean
            Dim blnFileError As Boolean
            Dim dblMaxThres, dblMinThres As Double
            Dim intAnchorRoundDiff As Object
            Dim lngRdtClusterCount As Object
            Dim sAnchorRoundDiffCode As String
            Dim sRoundDiffCode As String

            Dim sError As String
            Dim lngAccCodeCol As Integer
            Dim lngDescCol As Integer
            Dim lngDrCol As Integer
            Dim lngCrCol As Integer
            Dim lngLastRowCol As Integer
            Dim sAccCodeHead As String
            Dim sDescHead As String
            Dim sDrHead As String
            Dim sCrHead As String
            Dim app As Microsoft.Office.Interop.Excel.Application
            Dim oBooks As Microsoft.Office.Interop.Excel.Workbook

            Dim blnRecordOK As Boolean
            Dim intpos As Integer
            Dim sFileExt As String
            Dim sOutFileName As Object
            Dim sTempFileName As String

            With dgResult
                .Rows.Clear()
                .Rows.Clear()
            End With

            ErrorProvider.Clear()

            ' blnFileError is reset only here, once per run, and set at the end of each finished
            ' sheet. So once any sheet in the run has completed, a later exception reports
            ' TBConvertFail instead of ExcelReadErr, for following files too.
            blnFileError = False
            sError = ""
            ' These two are passed to the rounding and formatting calls and start at 0 once per
            ' run, not per file. intAnchorRoundDiff equal to 1 later selects the threshold
            ' messages.
            intAnchorRoundDiff = 0
            lngRdtClusterCount = 0

            'populate to reset
            If Me.dgExcel.RowCount > 0 Then
                Dim iCnt As Integer

                For iCnt = 0 To Me.dgExcel.RowCount - 1
                    Me.dgExcel.Rows(iCnt).Cells(1).ErrorText = ""
                    Me.dgExcel.Rows(iCnt).Cells("Status").Value = ""
                    Me.dgExcel.Rows(iCnt).Cells("Progress").Value = 0
                    Me.dgExcel.Rows(iCnt).Cells("Status").Style.BackColor = Color.White
                    System.Windows.Forms.Application.DoEvents()
                Next
            End If

            ' Both folders must exist before validation runs. The error icon goes on the browse
            ' button of the missing folder, the run stops, and Finally restores the form.
            If clsExtended.CheckFolderExists(txtImportLocation.Text) = False Then
                ErrorProvider.SetError(Me.btnBrowseImport, clsError.resourcesError.GetString("locationNotExists"))
                Exit Sub
            End If

            If clsExtended.CheckFolderExists(txtExportLocation.Text) = False Then
                ErrorProvider.SetError(Me.btnBrowseExport, clsError.resourcesError.GetString("locationNotExists"))
                Exit Sub
            End If

            ' Export-mode validation of the settings comes first, then the grid check together
            ' with the exclude-zero option. Failing either stops the run before any file is
            ' touched.
            If pclsTrxFormatTB.gf_Validate(ErrorProvider, txtImportLocation, cboDescription, txtExportLocation, txtStartRow, txtAccCode, txtDesc, txtDr, txtCr, txtPrefix, "Export", txtMinThres, txtMaxThres) Then
                If pclsTrxFormatTB.gf_Validate(Me.dgExcel, chkExcludeZeroAmtNotRE) = False Then
                    Exit Sub
                End If

                ' Threshold texts are converted to numbers once and applied to every file and
                ' sheet.
                dblMaxThres = clsExtended.IsDBNumberNull(txtMaxThres.Text)
                dblMinThres = clsExtended.IsDBNumberNull(txtMinThres.Text)
                blnRecordOK = True

                If Me.dgExcel.RowCount > 0 Then

                    With pclsTrxFormatTB
                        ' Column numbers are derived from the letter fields once per run. The same
                        ' fields, upper-cased and trimmed, go on as the sHead values: the account
                        ' and description ones to gf_CreateTempFile, the debit and credit ones to
                        ' gf_ChangeExcelFormat.
                        lngAccCodeCol = .gf_FindColumnNumber(txtAccCode.Text, txtAccCode.Text.Length)
                        lngDescCol = .gf_FindColumnNumber(txtDesc.Text, txtDesc.Text.Length)
                        lngDrCol = .gf_FindColumnNumber(txtDr.Text, txtDr.Text.Length)
                        lngCrCol = .gf_FindColumnNumber(txtCr.Text, txtCr.Text.Length)

                        sAccCodeHead = Me.txtAccCode.Text.ToUpper().Trim()
                        sDescHead = Me.txtDesc.Text.ToUpper().Trim()
                        sDrHead = Me.txtDr.Text.ToUpper().Trim()
                        sCrHead = Me.txtCr.Text.ToUpper().Trim()
                    End With

                    Dim iCnt As Integer

                    For iCnt = 0 To Me.dgExcel.RowCount - 1
                        Me.dgExcel.Rows(iCnt).Cells(1).ErrorText = ""
                        Me.dgExcel.Rows(iCnt).Cells("Status").Value = ""
                        Me.dgExcel.Rows(iCnt).Cells("Progress").Value = 0
                        Me.dgExcel.Rows(iCnt).Cells("Status").Style.BackColor = Color.White
                        System.Windows.Forms.Application.DoEvents()
                        ' Per-row state is reset here. sError and the temp and output names are
                        ' reset further down, and only for rows that pass the checks.
                        blnRoundDiff = False
                        blnBjustabove = False
                        blnFound = False
                        blnRecordOK = True
                        ' Only rows whose column 6 is True are processed. A ticked row with an
                        ' empty column 1 gets a cell error instead.
                        If Me.dgExcel.Rows(iCnt).Cells(6).Value = True Then
                            Me.dgExcel.Rows(iCnt).Cells("Status").Value = "Processing..."
                            System.Windows.Forms.Application.DoEvents()
                            If Me.dgExcel.Rows(iCnt).Cells(1).Value <> "" Then

                                Me.dgExcel.Rows(iCnt).Cells("Status").Value = "Accessing Excel File..."
                                Me.dgExcel.Rows(iCnt).Cells("Progress").Value = 5
                                System.Windows.Forms.Application.DoEvents()
                                Dim ExcelFile As String = Me.dgExcel.Rows(iCnt).Cells(0).Value
                                ' These flags are Objects that start False and are only ever set
                                ' True. lngErrNumber is set when ExcelConnection fails on a sheet,
                                ' lngCount when the rounding check fails without a message, and
                                ' lngErrorNumberSum on either kind of failure. Together with
                                ' blnFound they choose the status message after the sheet loop.
                                Dim lngErrNumber As Object = False
                                Dim lngCount As Object = False
                                Dim lngErrorNumberSum As Object = False
                                ' The extension runs from the last dot, and the base name is
                                ' everything before the first occurrence of that extension. For
                                ' example, Jan.xlsx gives sFileExt .xlsx, intpos 3 and ExcelFile
                                ' Jan. The base name later names the output files.
                                sFileExt = ExcelFile.Substring(ExcelFile.LastIndexOf("."))
                                sTempFileName = ""
                                sOutFileName = ""
                                sError = ""
                                ' Every sheet of every file reuses this single path in the export
                                ' folder. It is deleted after each sheet, after each file and
                                ' before an early exit from the sheet loop.
                                sTempFileName = Me.txtExportLocation.Text & "\" & "TempFilezzz000999.xls"

                                intpos = ExcelFile.IndexOf(sFileExt)

                                ExcelFile = ExcelFile.Substring(0, intpos)

                                ' The open-check builds its path from the import box plus the grid
                                ' name, while Workbooks.Open uses the full path stored in the Tag
                                ' at import. Both name the same file only while the import folder
                                ' is unchanged since Import.
                                If clsExtended.gf_ValidateExcelFileIsOpen(Me.txtImportLocation.Text & "\" & ExcelFile & sFileExt, sError) = False Then
                                    Me.dgExcel.Rows(iCnt).Cells("Status").Value = sError
                                    Me.dgExcel.Rows(iCnt).Cells("Status").Style.BackColor = Color.Red
                                    Me.dgExcel.Rows(iCnt).Cells("Progress").Value = 0
                                    blnRecordOK = False
                                End If
                                If blnRecordOK Then
                                    ' Runs once per file, after the open-check and before Excel is
                                    ' started, with the four column numbers, lngLastRowCol and the
                                    ' extension.
                                    pclsTrxFormatTB.gf_ChkColumnNo(lngAccCodeCol, lngDescCol, lngDrCol, lngCrCol, lngLastRowCol, sFileExt)
                                    Me.dgExcel.Rows(iCnt).Cells("Status").Value = "Processing Excel File..."
                                    Me.dgExcel.Rows(iCnt).Cells("Progress").Value = 35
                                    Application.DoEvents()

                                    Try
                                        ' Start the Application
                                        app = CreateObject("Excel.Application")
                                        ' Alerts are off so Excel raises no dialog that would
                                        ' block the automation calls.
                                        app.DisplayAlerts = False

                                        ' Open the Workbook
                                        oBooks = app.Workbooks.Open(Me.dgExcel.Rows(iCnt).Cells(0).Tag)
                                        ' Open Sheet
                                        Dim sSheetNames As New ArrayList

                                        Dim iProgressSheetCount As Integer
                                        ' The 65 progress points after the initial 35 are spread
                                        ' over the sheets. The Double is rounded to Integer (ties
                                        ' to even) and then reduced by one. Three sheets give
                                        ' 21.67, rounded to 22, less one is 21, ending at 98; two
                                        ' sheets give 32.5, rounded to 32, less one is 31, ending
                                        ' at 97. Completed later sets 100.
                                        iProgressSheetCount = 65 / oBooks.Worksheets.Count
                                        iProgressSheetCount = iProgressSheetCount - 1
                                        For Each sheet As Excel.Worksheet In oBooks.Worksheets
                                            sSheetNames.Add(sheet.Name)
                                        Next

                                        ' Excel automation is used here only to collect the sheet
                                        ' names. The workbook goes to gf_KillExcelProcess before
                                        ' the sheet loop, which reads each sheet through
                                        ' gf_CreateTempFile and ExcelConnection instead of the
                                        ' open workbook.
                                        clsExtended.gf_KillExcelProcess(app, oBooks)

                                        Dim j As Integer
                                        For j = 0 To sSheetNames.Count - 1
                                            Me.dgExcel.Rows(iCnt).Cells("Progress").Value = Me.dgExcel.Rows(iCnt).Cells("Progress").Value + iProgressSheetCount
                                            Application.DoEvents()
                                            Dim oDS As New DataSet
                                            Dim oDSCOA As New DataSet
                                            Dim iRowNo As Integer
                                            Dim iColumnNo As Integer
                                            iRowNo = 0
                                            iColumnNo = 0
                                            ' The RoundDiffCode cell carries two values: its Tag
                                            ' becomes sRoundDiffCode and its displayed Value
                                            ' becomes sAnchorRoundDiffCode.
                                            sRoundDiffCode = clsExtended.IsDBStrNull(Me.dgExcel.Rows(iCnt).Cells("RoundDiffCode").Tag)
                                            sAnchorRoundDiffCode = clsExtended.IsDBStrNull(Me.dgExcel.Rows(iCnt).Cells("RoundDiffCode").Value)
                                            iColumnNo = pclsTrxFormatTB.gf_RetrieveLastColumn(lngAccCodeCol, lngDescCol, lngDrCol, lngCrCol)
                                            ' Each sheet is copied into the temp file first.
                                            ' ExcelConnection then reads that copy as Sheet1,
                                            ' whatever the source sheet was called.
                                            pclsTrxFormatTB.gf_CreateTempFile(Me.dgExcel.Rows(iCnt).Cells(0).Tag, sSheetNames.Item(j), Me.txtExportLocation.Text, sTempFileName, iColumnNo, sAccCodeHead, sDescHead)

                                            ' Reading starts one row after the configured start
                                            ' row, so 5 gives 6. The text converts implicitly, and
                                            ' a non-numeric value throws into the Catch below,
                                            ' which marks the row red.
                                            iRowNo = txtStartRow.Text + 1

                                            If pclsTrxFormatTB.ExcelConnection(sTempFileName, oDS, oDSCOA, "Sheet1", iRowNo, lngAccCodeCol, lngDescCol, lngDrCol, lngCrCol, ChkCOA.Checked, False, False, "", False, "") Then
                                                ' A False result skips the remaining sheets of this
                                                ' file. No error flag is set on this path, so the
                                                ' row ends Completed unless that call changed the
                                                ' Status text away from Processing Excel File...
                                                If pclsTrxFormatTB.gf_HandleExcelColumn(oDS, Me.dgExcel, iCnt, sSheetNames.Item(j)) = False Then
                                                    If File.Exists(sTempFileName) Then
                                                        File.Delete(sTempFileName)
                                                    End If
                                                    Exit For
                                                End If
                                                ' Works on oDS before the rounding check, using the
                                                ' row's Entity Tag.
                                                If chkExcludeZeroAmtNotRE.Checked Then
                                                    Dim strRENO As String = clsExtended.IsDBStrNull(Me.dgExcel.Rows(iCnt).Cells("Entity").Tag)
                                                    pclsTrxFormatTB.gf_ExcludeZeroAmtNotRE(strRENO, oDS)
                                                End If

                                                ' With rounding disabled the check is skipped and
                                                ' every sheet counts as passing. Otherwise
                                                ' gf_RoundingDiffComputation decides, and any
                                                ' non-empty sError it leaves becomes the row status.
                                                If chkDIsableRoundDiff.Checked = True Then
                                                    blnRoundDiff = True
                                                Else
                                                    blnRoundDiff = pclsTrxFormatTB.gf_RoundingDiffComputation(oDS, sRoundDiffCode, sAnchorRoundDiffCode, lngRdtClusterCount, dblMaxThres, dblMinThres, sError, intAnchorRoundDiff)
                                                End If


                                                ' Runs whether or not the rounding check passed:
                                                ' after it, and before any export.
                                                pclsTrxFormatTB.gf_TrancateCodeSpace(oDS)

                                                If blnRoundDiff = True Then
                                                    ' Only sheets with at least one row are exported and
                                                    ' set blnFound. A one-sheet workbook exports without
                                                    ' a sheet suffix and clears the column 1 Tag. With
                                                    ' several sheets, each exported sheet passes its
                                                    ' name and overwrites the Tag, so the Tag ends up
                                                    ' holding the last exported sheet, which
                                                    ' dgExcel_CellClick uses to build the file to open.
                                                    If sSheetNames.Count = 1 Then
                                                        If oDS.Tables(0).Rows.Count > 0 Then
                                                            pclsTrxFormatTB.gf_ExecuteExcel(oDS, Me.txtExportLocation.Text, ExcelFile, "", Me.txtPrefix.Text, sOutFileName)
                                                            Me.dgExcel.Rows(iCnt).Cells(1).Tag = ""
                                                            blnFound = True

                                                            If ChkCOA.Checked Then
                                                                ' The oDSCOA output is written only when ChkCOA is
                                                                ' checked, the same flag ExcelConnection received.
                                                                pclsTrxFormatTB.gf_ExecuteExcelCOA(oDSCOA, Me.txtExportLocation.Text, ExcelFile, "", Me.txtPrefix.Text)
                                                            End If

                                                        End If
                                                    Else
                                                        If oDS.Tables(0).Rows.Count > 0 Then
                                                            pclsTrxFormatTB.gf_ExecuteExcel(oDS, Me.txtExportLocation.Text, ExcelFile, sSheetNames.Item(j), Me.txtPrefix.Text, sOutFileName)
                                                            Me.dgExcel.Rows(iCnt).Cells(1).Tag = sSheetNames.Item(j)
                                                            blnFound = True

                                                            If ChkCOA.Checked Then
                                                                pclsTrxFormatTB.gf_ExecuteExcelCOA(oDSCOA, Me.txtExportLocation.Text, ExcelFile, sSheetNames.Item(j), Me.txtPrefix.Text)
                                                            End If

                                                        End If
                                                    End If

                                                    ' Runs for every sheet that passed the rounding
                                                    ' check, even one with no rows. sOutFileName is
                                                    ' reset only per file, so in that case it holds the
                                                    ' name from this file's previous export, or is
                                                    ' empty.
                                                    pclsTrxFormatTB.gf_ChangeExcelFormat(sOutFileName, sDrHead, sCrHead, lngRdtClusterCount)


                                                Else
                                                    ' A rounding failure without a message counts as
                                                    ' lngCount. With a message only the summary flag is
                                                    ' set, and the message itself becomes the status.
                                                    If sError = "" Then
                                                        lngCount = True
                                                    End If
                                                    lngErrorNumberSum = True

                                                End If
                                            Else
                                                ' ExcelConnection failed for this sheet; the loop
                                                ' continues with the next sheet.
                                                lngErrNumber = True
                                                lngErrorNumberSum = True
                                            End If

                                            If File.Exists(sTempFileName) Then
                                                File.Delete(sTempFileName)
                                            End If
                                            ' Records that at least one sheet got through, which
                                            ' the Catch uses to pick its message.
                                            blnFileError = True
                                        Next
                                    Catch ex As Exception
                                        ' Any exception ends this file's sheet loop: the row is
                                        ' marked red and Excel is handed to gf_KillExcelProcess
                                        ' again. The changed Status text then keeps the audit
                                        ' entry below from running, though the failure-flag branch
                                        ' can still overwrite the message.
                                        If blnFileError Then
                                            Me.dgExcel.Rows(iCnt).Cells("Status").Value = clsError.resourcesError.GetString("TBConvertFail")
                                        Else
                                            Me.dgExcel.Rows(iCnt).Cells("Status").Value = clsError.resourcesError.GetString("ExcelReadErr")
                                        End If
                                        Me.dgExcel.Rows(iCnt).Cells("Progress").Value = 0
                                        Me.dgExcel.Rows(iCnt).Cells("Status").Style.BackColor = Color.Red
                                        Application.DoEvents()
                                        clsExtended.gf_KillExcelProcess(app, oBooks)
                                    End Try

                                    ' With no message from the rounding check, the choice depends
                                    ' on whether anything was exported (blnFound) and which
                                    ' failure flags are set; both flags together have their own
                                    ' message. A message that is present is kept, unless
                                    ' intAnchorRoundDiff is 1, which replaces it with the
                                    ' threshold message. For example, one sheet exported and
                                    ' another failing ExcelConnection gives TBConvertFail, and
                                    ' nothing exported gives TBConvertFailNoExport.
                                    If lngErrorNumberSum = True Then
                                        If sError = "" Then
                                            If blnFound Then
                                                If lngCount = True And lngErrNumber = True Then
                                                    sError = clsError.resourcesError.GetString("TBConvertFailRondingDiffFormat")
                                                Else
                                                    If lngErrNumber = True Then
                                                        sError = clsError.resourcesError.GetString("TBConvertFail")
                                                    End If

                                                    If lngCount = True Then
                                                        sError = clsError.resourcesError.GetString("TBConvertFailRonding")
                                                    End If
                                                End If
                                            Else
                                                If lngCount = True And lngErrNumber = True Then
                                                    sError = clsError.resourcesError.GetString("TBConvertFailRondingDiffFormatNoExport")
                                                Else
                                                    If lngErrNumber = True Then
                                                        sError = clsError.resourcesError.GetString("TBConvertFailNoExport")
                                                    End If

                                                    If lngCount = True Then
                                                        sError = clsError.resourcesError.GetString("TBConvertFailRondingNoExport")
                                                    End If
                                                End If
                                            End If

                                        Else
                                            If blnFound Then
                                                If intAnchorRoundDiff = 1 Then
                                                    sError = clsError.resourcesError.GetString("TBConvertFailNotWIthinTres")
                                                End If
                                            Else
                                                If intAnchorRoundDiff = 1 Then
                                                    sError = clsError.resourcesError.GetString("TBConvertFailNotWIthinTresNoExport")
                                                End If
                                            End If
                                        End If
                                        Me.dgExcel.Rows(iCnt).Cells("Status").Value = sError
                                        Me.dgExcel.Rows(iCnt).Cells("Progress").Value = 0
                                        Me.dgExcel.Rows(iCnt).Cells("Status").Style.BackColor = Color.Red
                                        Application.DoEvents()
                                    ElseIf Me.dgExcel.Rows(iCnt).Cells("Status").Value = "Processing Excel File..." Then
                                        Dim blninsert As Boolean = clsExtended.gf_AuditTrialInsert(Me.Name, "RalviRel", Me.txtImportLocation.Text & "\" & Me.dgExcel.Rows(iCnt).Cells(0).Value, Me.txtExportLocation.Text, "", "", "", "", "", "", "", "", "", "", "Process", False, "")
                                        If blninsert = False Then
                                            Me.dgExcel.Rows(iCnt).Cells("Status").Value = "Error"
                                            Me.dgExcel.Rows(iCnt).Cells("Progress").Value = 0
                                            Me.dgExcel.Rows(iCnt).Cells("Status").Style.BackColor = Color.Red
                                            Application.DoEvents()
                                        Else
                                            Me.dgExcel.Rows(iCnt).Cells("Status").Value = "Completed"
                                            Me.dgExcel.Rows(iCnt).Cells("Progress").Value = 100
                                            Me.dgExcel.Rows(iCnt).Cells("Status").Style.BackColor = Color.LimeGreen
                                            Application.DoEvents()
                                        End If
                                    End If
                                    ' Final removal of the shared temp file for this row,
                                    ' whichever branch ran.
                                    If File.Exists(sTempFileName) Then
                                        File.Delete(sTempFileName)
                                    End If

                                End If
                            Else
                                Me.dgExcel.Rows(iCnt).Cells(1).ErrorText = "Please Select the Export Location."
                            End If
                        End If
                    Next
                End If
            End If

            ' After the loop the form is brought forward. The one-second Sleep blocks the UI
            ' thread while the form is still disabled, and the restore steps run again in Finally.
            System.Windows.Forms.Application.DoEvents()
            Me.BringToFront()
            Activate()
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            ' If an abort is pending on the UI thread, ResetAbort cancels it so this handler can
            ' finish restoring the form and report the error.
            If (Threading.Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                Threading.Thread.ResetAbort()
            End If
            System.Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            gclsError.gf_ErrorHandler(ex)
        Finally
            ' Also runs after the early Exit Sub checks, so a missing folder or failed validation
            ' never leaves the form disabled or the splash running.
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub

    Private Sub btnBrowseImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowseImport.Click
        'browse button

        'Set the initial SelectedPath to the value from the TextBox if the TextBox is not empty. 
        ErrorProvider.Clear()

        clsExtended.CheckFolderExists(sConsoleDefaultDir)

        ' Browsing is rooted at the desktop so any folder there or below can be picked.
        Me.FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop

        'Next get the path name of the selected folder.  
        If Me.FolderBrowserDialog.SelectedPath = "" Then
            ' clearForm and cboDescription_Validated clear SelectedPath. While it is empty, it is
            ' seeded from the import box when that folder exists, otherwise from
            ' sConsoleDefaultDir. Once set, it keeps the last chosen folder.
            If clsExtended.IsDBStrNull(txtImportLocation.Text) <> "" Then
                If Directory.Exists(txtImportLocation.Text) Then
                    Me.FolderBrowserDialog.SelectedPath = txtImportLocation.Text
                Else
                    Me.FolderBrowserDialog.SelectedPath = sConsoleDefaultDir
                End If
            Else
                Me.FolderBrowserDialog.SelectedPath = sConsoleDefaultDir
            End If
        Else
            Me.FolderBrowserDialog.SelectedPath = Me.FolderBrowserDialog.SelectedPath

        End If

        ' Cancel leaves both boxes as they were. With chkSameAsImport checked, the export box
        ' follows a folder chosen here; typing into the import box does not update it.
        If Me.FolderBrowserDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtImportLocation.Text = Me.FolderBrowserDialog.SelectedPath

            If chkSameAsImport.Checked Then
                Me.txtExportLocation.Text = Me.FolderBrowserDialog.SelectedPath
            End If
        Else
            Exit Sub
        End If

    End Sub

    Private Sub btnBrowseExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowseExport.Click
        'browse button
        ErrorProvider.Clear()
        'Set the initial SelectedPath to the value from the TextBox if the TextBox is not empty. 
        Me.FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.Desktop

        ' The dialog starts at the export box's folder only when that folder exists; otherwise it
        ' opens at its previous SelectedPath.
        If Not clsExtended.IsDBStrNull(Me.txtExportLocation.Text) = "" Then
            If Directory.Exists(Me.txtExportLocation.Text) Then
                Me.FolderBrowserDialog1.SelectedPath = Me.txtExportLocation.Text
            End If
        End If

        ' Cancel does not clear SelectedPath, so the text is rewritten only when the user confirms.
        'Next get the path name of the selected folder.  
        If Me.FolderBrowserDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso FolderBrowserDialog1.SelectedPath > "" Then
            txtExportLocation.Text = Me.FolderBrowserDialog1.SelectedPath
        Else
            Exit Sub
        End If

    End Sub

    Private Sub ColumnKey_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAccCode.KeyPress, txtDesc.KeyPress, txtDr.KeyPress, txtCr.KeyPress
        ErrorProvider.Clear()
        ' Only A-Z (65-90), a-z (97-122), space (32) and backspace (8) reach the box. For example,
        ' 1 (49) and an underscore (95) are swallowed, so column fields hold letters and spaces
        ' only.
        If (Asc(e.KeyChar) < 65 Or (Asc(e.KeyChar) > 90 And Asc(e.KeyChar) < 97) Or Asc(e.KeyChar) > 122) Then
            If Not (Asc(e.KeyChar) = 32) Then
                e.Handled = True
            End If

            If Asc(e.KeyChar) = 8 Then
                e.Handled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lists files only and opens nothing. Security and Import-mode validation come first, and the
    ''' grid is cleared only after both pass.
    ''' </summary>
    Private Sub BtnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnImport.Click

        Try
            ErrorProvider.Clear()
            If pclsEntity.gf_ValidateBatchProcessUserSecurities("TBConverter") Then

                If pclsTrxFormatTB.gf_Validate(ErrorProvider, txtImportLocation, cboDescription, txtExportLocation, txtStartRow, txtAccCode, txtDesc, txtDr, txtCr, txtPrefix, "Import", txtMinThres, txtMaxThres) Then

                    Me.dgExcel.Rows.Clear()
                    Me.dgResult.Rows.Clear()
                    Dim strReportFile As String = ""
                    Dim FileS As System.IO.FileInfo
                    Dim dirInfo As New System.IO.DirectoryInfo(Me.txtImportLocation.Text)
                    'filter the file extension with .xls and .xlsx 
                    Dim fileexcelxls() As System.IO.FileInfo = dirInfo.GetFiles("*.xls")


                    For Each FileS In fileexcelxls
                        ' On Windows a three-letter extension in a search pattern also matches
                        ' longer extensions that start with it, so *.xls returns .xlsx files too.
                        ' The exact, case-insensitive check keeps them out of this pass so the
                        ' .xlsx pass does not list them twice.
                        If String.Equals(FileS.Extension, ".xls", StringComparison.OrdinalIgnoreCase) Then
                            ' formatting dgExcel
                            Me.dgExcel.Rows.Add()
                            ' Column 0 shows the file name and keeps the full path in its Tag for
                            ' Workbooks.Open and the temp copy. Column 1 starts as the export
                            ' folder and can be changed per row.
                            Me.dgExcel.Rows(Me.dgExcel.RowCount - 1).Cells(0).Value = FileS.Name
                            Me.dgExcel.Rows(Me.dgExcel.RowCount - 1).Cells(0).Tag = FileS.FullName
                            Me.dgExcel.Rows(Me.dgExcel.RowCount - 1).Cells(1).Value = Me.txtExportLocation.Text
                        End If
                    Next

                    Dim FileSs As System.IO.FileInfo
                    ' filter the file extension with .xls and .xlsx
                    Dim fileexcelxlsx() As System.IO.FileInfo = dirInfo.GetFiles("*.xlsx")


                    ' All .xlsx rows come after all .xls rows, whatever their names.
                    For Each FileSs In fileexcelxlsx
                        ' formatting dgExcel
                        Me.dgExcel.Rows.Add()
                        Me.dgExcel.Rows(Me.dgExcel.RowCount - 1).Cells(0).Value = FileSs.Name
                        Me.dgExcel.Rows(Me.dgExcel.RowCount - 1).Cells(0).Tag = FileSs.FullName
                        Me.dgExcel.Rows(Me.dgExcel.RowCount - 1).Cells(1).Value = Me.txtExportLocation.Text

                    Next

                    ' Select-all is unchecked for the fresh rows. The round-diff handler is then
                    ' called to apply its Entity and RoundDiffCode locking, which it does only
                    ' when the grid has a selected cell.
                    Me.chkSelect.Checked = False
                    If Me.dgExcel.RowCount > 0 Then
                        Call chkDIsableRoundDiff_CheckedChanged(sender, e)
                    End If
                End If
            End If

        Catch ex As Exception
            ' On any failure, every process returned for the name Excel is ended, not only ones
            ' this form started.
            For Each p As Process In System.Diagnostics.Process.GetProcessesByName("Excel")
                p.Kill()
            Next
        End Try
    End Sub

    Private Sub dgExcel_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgExcel.CellClick
        Dim sFiletobeopen As String
        Dim iLastSlash As Integer
        ' Header clicks (row -1) are ignored. For other cells the row's Entity Tag, not its text,
        ' decides: an empty Tag clears the Entity text and locks RoundDiffCode in beige, otherwise
        ' RoundDiffCode is unlocked.
        If e.RowIndex = -1 Then
            Exit Sub
        End If
        With dgExcel
            If .Rows(e.RowIndex).Cells("Entity").Tag = "" Then
                .Rows(e.RowIndex).Cells("Entity").Value = ""
                .Rows(e.RowIndex).Cells("Entity").Tag = ""
                .Rows(e.RowIndex).Cells("RoundDiffCode").ReadOnly = True
                .Rows(e.RowIndex).Cells("RoundDiffCode").Style.BackColor = Color.Beige
            Else
                .Rows(e.RowIndex).Cells("RoundDiffCode").ReadOnly = False
                .Rows(e.RowIndex).Cells("RoundDiffCode").Style.BackColor = Color.White
            End If
        End With

        Select Case e.ColumnIndex
            Case Is = 1 'set directory button

                ' FolderBrowserDialog1 is shared with btnBrowseExport, so its SelectedPath carries
                ' over between the two; only a confirmed choice is written into the cell.
                If Me.FolderBrowserDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso FolderBrowserDialog1.SelectedPath > "" Then
                    Me.dgExcel.CurrentCell.Value = Me.FolderBrowserDialog1.SelectedPath
                End If

            Case Is = 9 'link button

                ' The prompt needs column 4 True and a Completed status. The name is cut at the
                ' first .xls, which also trims .xlsx, and the path is column 1, then TB_ and the
                ' base, then the Tag in brackets if present, then .xls. For example, Jan.xlsx with
                ' Tag Sheet2 opens TB_Jan(Sheet2).xls in that folder.
                If Me.dgExcel.Rows(e.RowIndex).Cells(4).Value = True Then
                    If Me.dgExcel.Rows(e.RowIndex).Cells("Status").Value = "Completed" Then
                        lngMessage = MessageBox.Show("Do you want to open the files?", Application.ProductName + " " + Application.ProductVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                        If lngMessage = MsgBoxResult.Yes Then
                            sFiletobeopen = Me.dgExcel.Rows(e.RowIndex).Cells(0).Value
                            iLastSlash = sFiletobeopen.IndexOf(".xls")
                            sFiletobeopen = sFiletobeopen.Substring(0, iLastSlash)
                            Dim myProcessInfo As New ProcessStartInfo
                            myProcessInfo.UseShellExecute = True
                            If Me.dgExcel.Rows(e.RowIndex).Cells(1).Tag = "" Then
                                myProcessInfo.FileName = Me.dgExcel.Rows(e.RowIndex).Cells(1).Value & "\" & "TB_" & sFiletobeopen & ".xls"
                            Else
                                myProcessInfo.FileName = Me.dgExcel.Rows(e.RowIndex).Cells(1).Value & "\" & "TB_" & sFiletobeopen & "(" & Me.dgExcel.Rows(e.RowIndex).Cells(1).Tag & ").xls"
                            End If

                            ' Shell execution opens the file with its associated program; a
                            ' missing file only shows a message.
                            If File.Exists(myProcessInfo.FileName) = True Then
                                Process.Start(myProcessInfo)
                            Else
                                MessageBox.Show("No file exists.", Application.ProductName + " " + Application.ProductVersion, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If
                    Else
                        MessageBox.Show("No file exists.", Application.ProductName + " " + Application.ProductVersion, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
        End Select

    End Sub

    Private Sub dgExcel_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgExcel.CellBeginEdit
        Try
            If dgExcel.SelectedCells.Count > 0 Then
                ' The lookup is prepared for the column of the first selected cell, not
                ' e.ColumnIndex. With nothing selected, the edit is cancelled.
                pclsTrxFormatTB.gf_TBConverterDatagridLookupColumn(Me.dgExcel, Me.dgExcel.SelectedCells(0).ColumnIndex)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub dgExcel_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgExcel.CellValueChanged
        Try
            With dgExcel
                If .SelectedCells.Count > 0 Then
                    ' Emptying a row's Entity text also clears its Tag and the row's RoundDiffCode
                    ' value and Tag, and locks that cell, so no RoundDiffCode stays on a row
                    ' without an Entity. This runs only with a selected cell, and exceptions are
                    ' ignored.
                    If .Rows(e.RowIndex).Cells("Entity").Value = "" Then
                        .Rows(e.RowIndex).Cells("Entity").Tag = ""
                        .Rows(e.RowIndex).Cells("RoundDiffCode").Value = ""
                        .Rows(e.RowIndex).Cells("RoundDiffCode").Tag = ""
                        .Rows(e.RowIndex).Cells("RoundDiffCode").ReadOnly = True
                        .Rows(e.RowIndex).Cells("RoundDiffCode").Style.BackColor = Color.Beige
                    Else
                        .Rows(e.RowIndex).Cells("RoundDiffCode").ReadOnly = False
                        .Rows(e.RowIndex).Cells("RoundDiffCode").Style.BackColor = Color.White
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cboDescription_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDescription.Validated

        Dim sTempDesc As String
        Dim blnSec As Boolean
        Dim blnContinue As Boolean = False
        Dim DtSet As DataSet
        ' An empty description, or the one already loaded, causes no reload, so leaving the box
        ' unchanged does nothing.
        If Me.cboDescription.Text = "" Then
            Exit Sub
        ElseIf Me.cboDescription.Text = sBatchName Then
            Exit Sub
        Else
            Try

                sTempDesc = ""

                With pclsTrxFormatTB
                    ' The stored record for the typed description is fetched before any prompt.
                    ' Its row count decides both whether unsaved edits are offered for saving and
                    ' whether fields are loaded.
                    DtSet = pclsEntity.gf_RetrieveRecordFromExcel(cboDescription)
                End With
                ' Unsaved edits are offered for saving only when a record was loaded before or the
                ' new description already exists. Otherwise blnContinue stays False, and the typed
                ' name is kept with the current fields, marked Modified.
                If mblnDirty = clsData.Modified.Unchanged Then
                    blnContinue = True
                Else
                    If Not sBatchName = "" Then
                        blnSec = True
                    Else
                        If DtSet.Tables(0).Rows.Count > 0 Then
                            blnSec = True
                        Else
                            blnSec = False
                        End If
                    End If
                    If blnSec Then

                        ' The box is switched back to the old name so the save stores the edits
                        ' under it. Yes restores the new name only after a successful save, while
                        ' a failed validation or save keeps the old name. No moves on and drops
                        ' the edits, and Cancel keeps the old name.
                        sTempDesc = cboDescription.Text
                        cboDescription.Text = sBatchName
                        lngMessage = clsData.gf_NavigateRecord(mblnDirty)
                        If lngMessage = MsgBoxResult.Yes Then
                            If pclsTrxFormatTB.gf_Validate(ErrorProvider, txtImportLocation, cboDescription, txtExportLocation, txtStartRow, txtAccCode, txtDesc, txtDr, txtCr, txtPrefix, "Save", txtMinThres, txtMaxThres) Then
                                If pclsEntity.gf_SaveRecordFromatExcel(dgExcel, cboDescription, txtImportLocation, txtExportLocation, txtStartRow, txtAccCode, txtDesc, txtDr, txtCr, ChkCOA, txtPrefix, txtMinThres, txtMaxThres, chkDIsableRoundDiff, False, Me.Name) Then
                                    cboDescription.Text = sTempDesc
                                    blnContinue = True
                                End If
                            Else
                                cboDescription.Text = sBatchName

                                blnContinue = False
                            End If
                        ElseIf lngMessage = MsgBoxResult.No Then
                            cboDescription.Text = sTempDesc
                            blnContinue = True
                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            cboDescription.Text = sBatchName
                            blnContinue = False
                        End If
                    End If
                End If
                If blnContinue Then

                    ' Loading overwrites every setting from the first stored row and empties the
                    ' file grid. The assignments raise the TextChanged handlers, so mblnDirty is
                    ' reset only after them.
                    If DtSet.Tables(0).Rows.Count > 0 Then
                        Dim dt As DataTable = DtSet.Tables(0)

                        If dt.Rows.Count > 0 Then
                            Me.txtImportLocation.Text = ""
                            Me.txtExportLocation.Text = ""
                            Me.txtStartRow.Text = 0
                            Me.txtAccCode.Text = ""
                            Me.txtDesc.Text = ""
                            Me.txtDr.Text = ""
                            Me.txtCr.Text = ""
                            Me.ChkCOA.Checked = False
                            Me.txtPrefix.Text = "TB"

                            Me.txtImportLocation.Text = dt.Rows(0)("DefaultDirectory")
                            Me.txtExportLocation.Text = dt.Rows(0)("ToDirectory")
                            Me.txtStartRow.Text = dt.Rows(0)("StartRow")
                            Me.txtAccCode.Text = dt.Rows(0)("AccountCode")
                            Me.txtDesc.Text = dt.Rows(0)("Description")
                            Me.txtDr.Text = dt.Rows(0)("Debit")
                            Me.txtCr.Text = dt.Rows(0)("Credit")
                            Me.ChkCOA.Checked = dt.Rows(0)("IsCOA")
                            Me.txtPrefix.Text = dt.Rows(0)("Prefix")


                            ' An empty or null stored flag counts as unchecked. A checked flag
                            ' also unchecks and disables chkExcludeZeroAmtNotRE, as the checkbox
                            ' handler does.
                            If clsExtended.IsDBStrNull(dt.Rows(0)("blnDisableRoundDiff")) <> "" Then
                                Me.chkDIsableRoundDiff.Checked = dt.Rows(0)("blnDisableRoundDiff")
                            Else
                                Me.chkDIsableRoundDiff.Checked = False
                            End If

                            If chkDIsableRoundDiff.Checked = True Then
                                chkExcludeZeroAmtNotRE.Checked = False
                                chkExcludeZeroAmtNotRE.Enabled = False
                            Else
                                chkExcludeZeroAmtNotRE.Enabled = True
                            End If

                            ' A stored MinThres of 0 or null gives the defaults -10.00 and 10.00,
                            ' and the stored MaxThres is then ignored. Otherwise both values are
                            ' formatted through clsExtended.FormatNumber.
                            If clsExtended.IsDBNumberNull(dt.Rows(0)("MinThres")) = 0 Then
                                Me.txtMinThres.Text = "-10.00"
                                Me.txtMaxThres.Text = "10.00"
                            Else
                                Me.txtMinThres.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dt.Rows(0)("MinThres")), True)
                                Me.txtMaxThres.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dt.Rows(0)("MaxThres")), True)

                            End If

                            mblnDirty = clsData.Modified.Unchanged
                            Me.dgExcel.Rows.Clear()
                        End If
                        dt = Nothing
                    Else

                        ' A description with no stored record keeps the current fields and marks
                        ' the form Modified.
                        If Not cboDescription.Text.Trim = sBatchName Then
                            mblnDirty = clsData.Modified.Modified
                        End If

                    End If

                    ' chkSameAsImport follows whether the two folders match after trimming;
                    ' checking it also disables the export controls through its handler.
                    If Me.txtExportLocation.Text.Trim = Me.txtImportLocation.Text.Trim Then
                        chkSameAsImport.Checked = True
                    Else
                        chkSameAsImport.Checked = False
                    End If
                Else
                    If Not cboDescription.Text = "" Then
                        mblnDirty = clsData.Modified.Modified
                    End If

                End If

                ' Clearing the import dialog's path makes its next use start from the loaded
                ' folder. sBatchName is updated last, so a swallowed exception leaves the previous
                ' name recorded.
                FolderBrowserDialog.SelectedPath = ""
                sBatchName = cboDescription.Text
            Catch ex As Exception
            End Try
        End If

    End Sub

    Private Sub Form_Textchanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStartRow.TextChanged, txtExportLocation.TextChanged, txtImportLocation.TextChanged, txtPrefix.TextChanged, txtAccCode.TextChanged, txtDesc.TextChanged, txtDr.TextChanged, txtCr.TextChanged

        ErrorProvider.Clear()
        ' Any edit marks the form Modified while at least one field is non-empty; blanking all of
        ' them leaves the flag as it was. Code assignments raise this too, which is why loads and
        ' clears reset the flag afterwards.
        If Not txtImportLocation.Text = "" Or Not txtExportLocation.Text = "" Or Not txtStartRow.Text = "" Or Not txtAccCode.Text = "" Or Not txtDesc.Text = "" Or _
          Not txtDr.Text = "" Or Not txtCr.Text = "" Or Not txtPrefix.Text = "" Then

            mblnDirty = clsData.Modified.Modified
        End If
    End Sub

    Private Sub NumberBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaxThres.TextChanged, txtMinThres.TextChanged
        ' Threshold edits mark the form Modified even when the text becomes empty.
        ErrorProvider.Clear()
        mblnDirty = clsData.Modified.Modified
    End Sub

    Private Sub ChkCOA_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkCOA.CheckedChanged
        ' Also fires when a record load sets the box; the load resets the flag afterwards.
        mblnDirty = clsData.Modified.Modified
    End Sub

    Private Sub chkSelect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelect.CheckedChanged
        ErrorProvider.Clear()
        With dgExcel
            Dim iRowCount As Integer
            ' Sets the Select cell of every row to the box's state; ticking single rows does not
            ' update the box.
            If chkSelect.Checked Then
                If .Rows.Count > 0 Then
                    For iRowCount = 0 To .Rows.Count - 1
                        .Rows(iRowCount).Cells("Select").Value = True
                    Next
                End If
            Else
                If .Rows.Count > 0 Then
                    For iRowCount = 0 To .Rows.Count - 1
                        .Rows(iRowCount).Cells("Select").Value = False
                    Next
                End If
            End If
        End With

    End Sub

    Private Sub chkDIsableRoundDiff_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDIsableRoundDiff.CheckedChanged
        ErrorProvider.Clear()
        Try

            ' Checking disables the exclude-zero option and, on every row, clears and locks both
            ' Entity and RoundDiffCode. Unchecking unlocks only Entity, and RoundDiffCode stays
            ' locked until a row gets an Entity Tag. The row pass needs a selected cell, and
            ' errors are ignored.
            If chkDIsableRoundDiff.Checked = True Then
                chkExcludeZeroAmtNotRE.Checked = False
                chkExcludeZeroAmtNotRE.Enabled = False
            Else
                chkExcludeZeroAmtNotRE.Enabled = True
            End If

            With Me.dgExcel
                If .SelectedCells.Count > 0 Then
                    Dim iRowIndex As Integer
                    For iRowIndex = 0 To .RowCount - 1
                        If chkDIsableRoundDiff.Checked Then
                            .Rows(iRowIndex).Cells("Entity").Value = ""
                            .Rows(iRowIndex).Cells("Entity").Tag = ""
                            .Rows(iRowIndex).Cells("Entity").ReadOnly = True
                            .Rows(iRowIndex).Cells("Entity").Style.BackColor = Color.Beige

                            .Rows(iRowIndex).Cells("RoundDiffCode").Value = ""
                            .Rows(iRowIndex).Cells("RoundDiffCode").Tag = ""
                            .Rows(iRowIndex).Cells("RoundDiffCode").ReadOnly = True
                            .Rows(iRowIndex).Cells("RoundDiffCode").Style.BackColor = Color.Beige
                        Else
                            .Rows(iRowIndex).Cells("Entity").ReadOnly = False
                            .Rows(iRowIndex).Cells("Entity").Style.BackColor = Color.White
                        End If
                    Next


                End If
            End With
        Catch ex As Exception

        End Try

    End Sub

    Private Sub clearForm()
        ' Resets the settings to defaults but leaves the grid rows, sBatchName and mblnDirty
        ' alone. Callers reset the flag afterwards because these assignments mark the form
        ' Modified.
        Me.FolderBrowserDialog.SelectedPath = ""
        ' Checking this first lets its handler disable the export controls; both location boxes
        ' are then overwritten from the default folder anyway.
        chkSameAsImport.Checked = True
        cboDescription.Text = ""

        Dim sAssembly As String = Reflection.Assembly.GetExecutingAssembly.GetName.Name
        ' The default folder is stored per form name and assembly name.
        clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, sAssembly)

        Me.txtImportLocation.Text = sConsoleDefaultDir
        Me.txtExportLocation.Text = sConsoleDefaultDir

        Me.txtStartRow.Text = ""
        Me.txtAccCode.Text = ""
        Me.txtDesc.Text = ""
        Me.txtDr.Text = ""
        Me.txtCr.Text = ""
        Me.ChkCOA.Checked = False
        Me.txtPrefix.Text = ""
        ' Same threshold defaults as a loaded record with no MinThres; exclude-zero starts checked
        ' and enabled, round-diff unchecked.
        Me.txtMinThres.Text = "-10.00"
        Me.txtMaxThres.Text = "10.00"

        Me.chkDIsableRoundDiff.Checked = False
        Me.chkDIsableRoundDiff.Enabled = True
        Me.chkExcludeZeroAmtNotRE.Checked = True
        Me.chkExcludeZeroAmtNotRE.Enabled = True
    End Sub

    Private Sub chkSameAsImport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSameAsImport.CheckedChanged

        ' Checking copies a non-empty import folder into the export box and locks the export
        ' controls. Unchecking re-enables them and keeps the text.
        If chkSameAsImport.Checked Then
            If Me.txtImportLocation.Text <> "" Then
                Me.txtExportLocation.Text = Me.txtImportLocation.Text
            End If
            txtExportLocation.Enabled = False
            btnBrowseExport.Enabled = False
        Else
            txtExportLocation.Enabled = True
            btnBrowseExport.Enabled = True
        End If
    End Sub

    Private Sub btnSetDefaultDir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        Dim blnValidate As Boolean
        Dim sModuleName As String
        With pclsTrxFormatTB
            ' Only the import folder is validated and stored as default. sConsoleDefaultDir is
            ' updated so later clears and browses use it without reloading.
            blnValidate = .gf_Validate(ErrorProvider, txtImportLocation)
        End With
        If blnValidate Then
            sModuleName = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
            clsData.gf_SetDefaultDir(txtImportLocation.Text, Me.Name, sModuleName)
            sConsoleDefaultDir = txtImportLocation.Text
        End If
    End Sub
End Class
