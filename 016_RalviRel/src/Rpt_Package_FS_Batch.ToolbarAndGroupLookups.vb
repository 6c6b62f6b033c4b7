' Runs the toolbar actions and lookup-field rules for a batch form that exports several financial
' statement reports into one master Excel workbook. Process checks batch security, disables the
' form, starts a background thread running BackgroundProcessBar, resets the grid, then exports
' each selected row through pclsRptPackageFSBatch.gf_ExportRpt, writing progress and status into
' that row. The Save, Save & New and Copy handlers share one order: security check, validation,
' then the action, and they reset the shared mblnDirty flag afterwards. The group TextChanged
' handlers keep a group and its entity mutually exclusive, and the main group also decides which
' analysis options each detail section allows.
Imports FMergeBusiness
Imports FMergeControl
Imports Excel = Microsoft.Office.Interop.Excel
Imports DrateTix
Partial Public Class Rpt_Package_FS_Batch
    Inherits FMergeControl.bsForm
#Region "Batch Process"
    ''' <summary>
    ''' The export loop runs on the UI thread while the separate thread runs BackgroundProcessBar,
    ''' and Me.Enabled = False blocks user input until the Finally block turns the form back on.
    ''' </summary>
    Private Sub tlbBsForm_Process_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim i As Integer
        ' The security check comes before the form is disabled, so a refusal leaves the form
        ' usable without needing the Finally block.
        If pclsRptPackageCommon.gf_ValidateBatchProcessUserSecurities("RptPackageFS") = False Then Exit Sub
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Dim thProcess As Threading.Thread
        thProcess = Nothing
        ' IsBackground = True means this thread will not keep the process alive on its own.
        thProcess = New Threading.Thread(AddressOf BackgroundProcessBar)
        Cursor = Cursors.WaitCursor
        thProcess.Priority = Threading.ThreadPriority.Highest
        thProcess.IsBackground = True
        thProcess.Start()
        ' Every exit from this Try, including the Exit Sub paths after a failed workbook creation
        ' or an open-file check, passes through Finally, which restores the cursor, the scroll
        ' position and the enabled state.
        Try
            With dgvDetails
                If .Rows.Count > 0 Then
                    ' Selects a cell in the first visible row, trying row 0 first and otherwise
                    ' scanning down; when no row is visible, nothing is selected.
                    If .Rows(0).Visible = True Then
                        .Rows(0).Cells("Select").Selected = True
                    Else
                        'for loop to find out first visible .row for selected
                        For i = 0 To .RowCount - 1
                            If .Rows(i).Visible = True Then
                                .Rows(i).Cells("Select").Selected = True
                                Exit For
                            End If
                        Next
                    End If
                    'End of find out
                    For i = 0 To .RowCount - 1
                        ' Clears the results of any earlier run from every row, hidden ones
                        ' included, so each row starts with empty status, zero progress and a
                        ' white background.
                        .Rows(i).Cells(1).ErrorText = ""
                        .Rows(i).Cells("Status").Value = ""
                        .Rows(i).Cells("Progress").Value = 0
                        .Rows(i).Cells("Status").Style.BackColor = Color.White
                    Next
                End If
            End With

            '260714-display all
            ChkAll.Checked = False
            ' The handler is called directly because setting Checked to False when it is already
            ' False raises no CheckedChanged event; when it was True the handler runs twice.
            chkAll_CheckedChanged(Nothing, Nothing)
            ' Records the scroll position the user had, so it can be put back after the loop
            ' scrolls the grid row by row.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()
            '260714-display all
            With pclsRptPackageFSBatch
                If .gf_Validate(objError, Me, "Export") = True Then
                    Dim blnAutoSaveFile As Boolean
                    blnAutoSaveFile = False
                    ' blnAutoSaveFile starts as False and is checked again after the loop, so it
                    ' can only become True if gf_CreateExcelFile sets it through its argument.
                    If pclsRptPackageCommon.gf_CreateExcelFile(txtImportLocation, txtFileName, blnAutoSaveFile) = False Then
                        Exit Sub
                    End If
                    Dim sErrDesc As String
                    sErrDesc = ""
                    Dim sFileName As String
                    ' The workbook path is built from the trimmed folder and file name, e.g.
                    ' "C:\Out " and "Pack" give "C:\Out\Pack.xlsx".
                    sFileName = Trim(txtImportLocation.Text) & "\" & Trim(txtFileName.Text) & ".xlsx"
                    ' When the check fails, the message it placed in sErrDesc is shown and no
                    ' report is exported.
                    If Not gf_ValidateExcelFileIsOpen(sFileName, sErrDesc) Then
                        gclsError.gf_ErrorHandler(sErrDesc, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                        Exit Sub
                    End If
                    sErrDesc = ""
                    Dim iSuccessfulCopyCount As Integer
                    ' Passed into every gf_ExportRpt call and compared with zero after the loop,
                    ' to decide whether the master workbook is kept.
                    iSuccessfulCopyCount = 0
                    Dim sTabCode As String
                    Dim sDescription As String
                    Dim sWsDesc As String
                    'bring to first page
                    tabRptPackage.SelectTab("Tab00")
                    For i = 0 To dgvDetails.Rows.Count - 1

                        ' Only rows whose Select cell is ticked are exported; the others keep the
                        ' blank status set above.
                        If dgvDetails.Rows(i).Cells("Select").Value Then
                            ' Scrolls the grid to the row being worked on, and DoEvents lets the
                            ' grid repaint even though the UI thread stays busy in this loop.
                            dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(i)
                            Application.DoEvents()
                            sTabCode = FMergeBusiness.clsExtended.IsDBStrNull(dgvDetails.Rows(i).Cells("TabCode").Value)
                            sDescription = FMergeBusiness.clsExtended.IsDBStrNull(dgvDetails.Rows(i).Cells("Description").Value)
                            sWsDesc = FMergeBusiness.clsExtended.IsDBStrNull(dgvDetails.Rows(i).Cells("WsDesc").Value)
                            dgvDetails.Rows(i).Cells("Progress").Value = 0
                            dgvDetails.Rows(i).Cells("Status").Value = "Retrive " & sDescription & " report data"
                            dgvDetails.Rows(i).Cells("Progress").Value = 20
                            sErrDesc = ""

                            ' The row index is passed in, so gf_ExportRpt can write its own status
                            ' into this row; the failure branch below depends on that.
                            If .gf_ExportRpt(Me, sTabCode, sDescription, sWsDesc, i, sErrDesc, iSuccessfulCopyCount) = True Then

                                dgvDetails.Rows(i).Cells("Status").Value = "The " & sDescription & " report has been successfully updated in the master Excel file"
                                dgvDetails.Rows(i).Cells("Progress").Value = 100
                                dgvDetails.Rows(i).Cells("Status").Style.BackColor = System.Drawing.Color.LimeGreen

                            Else

                                ' Status still holds the "Retrive" text set above unless
                                ' gf_ExportRpt changed it, so this branch runs only when the
                                ' export call left the status empty.
                                If dgvDetails.Rows(i).Cells("Status").Value = "" Then

                                    If sErrDesc = "" Then
                                        ' This general message is used only when gf_ExportRpt
                                        ' returned no error text of its own.
                                        sErrDesc = "The error occurs during one of the following processes: exporting the " & sDescription & " report Excel file, formatting the exported file, or copying the worksheet from the exported " & sDescription & " report file into the master Excel workbook."
                                    End If

                                    dgvDetails.Rows(i).Cells("Status").Value = sErrDesc
                                    dgvDetails.Rows(i).Cells("Status").Style.BackColor = System.Drawing.Color.LightGoldenrodYellow
                                    dgvDetails.Rows(i).Cells("Progress").Value = 0
                                End If
                            End If

                        End If

                    Next

                    ' When at least one report was copied in, gf_RemoveUnwantedWorksheet tidies
                    ' the workbook using the WsDesc column; with none copied, the file is deleted
                    ' instead.
                    If blnAutoSaveFile = True Then
                        If iSuccessfulCopyCount <> 0 Then
                            pclsRptPackageCommon.gf_RemoveUnwantedWorksheet(dgvDetails, "WsDesc", txtImportLocation, txtFileName)
                        Else
                            ' Any failure to delete is ignored, so the run ends quietly even if
                            ' the file is locked.
                            Try
                                If IO.File.Exists(txtImportLocation.Text & "\" & txtFileName.Text & ".xlsx") Then
                                    IO.File.Delete(txtImportLocation.Text & "\" & txtFileName.Text & ".xlsx")
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                End If
            End With

            ' Puts back the scroll position recorded before the loop; Finally does this again on
            ' every path.
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Threading.ThreadAbortException
            ' ResetAbort stops the ThreadAbortException from being raised again at the end of this
            ' Catch, so the code after the Catch still runs and the form recovers.
            Threading.Thread.ResetAbort()
            Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Finally
            ' Runs after success, early exit or abort alike, so the form is never left disabled
            ' with a wait cursor.
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub
#End Region

#Region "Save & Close"
    ''' <summary>
    ''' The checks run in order: edit security first, then validation in "Save" mode, and only then
    ''' the save.
    ''' </summary>
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        Try
            With pclsRptPackageFSBatch
                If pclsRptPackageCommon.gf_ValidateUserSecurities(True, "RptPackageFS") = False Then Exit Sub
                If .gf_Validate(objError, Me, "Save") = False Then Exit Sub
                ' The form closes only when gf_SaveRecord returns True. Any exception is reported
                ' and leaves the form open.
                If .gf_SaveRecord(Me) = True Then
                    Me.Close()
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
        End Try

    End Sub
#End Region


#Region "Save & New"
    ''' <summary>
    ''' Runs the same checks and save as Save &amp; Close, but after a successful save it resets the
    ''' form for a new entry instead of closing it.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsRptPackageFSBatch
                If pclsRptPackageCommon.gf_ValidateUserSecurities(True, "RptPackageFS") = False Then Exit Sub
                If .gf_Validate(objError, Me, "Save") = False Then Exit Sub
                If .gf_SaveRecord(Me) = True Then

                    clearForm()
                    .gf_dgvInitialize(dgvDetails)
                    ' Setting the form Clean comes last, after clearForm and the grid reset, so it
                    ' also overrides any Dirty flag raised while those fields were being cleared.
                    mblnDirty = clsData.Modified.Clean

                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
        End Try

    End Sub
#End Region


#Region "Copy"
    ''' <summary>
    ''' Any exception here is caught and dropped without a message, so a failed copy leaves the form
    ''' as it was.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Dim iResult As DialogResult
        Try
            With pclsRptPackageCommon
                If .gf_ValidateBatchProcessUserSecurities("RptPackageFS") = False Then Exit Sub

                If .gf_ValidateCommonCopy(Me.dgvDetails) = True Then
                    ' The copy goes ahead only when the user answers Yes to the prompt shown by
                    ' gf_ErrorHandler.
                    iResult = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                    If iResult = DialogResult.Yes Then
                        ' Clearing the batch name and sBatchName drops the link to the saved batch
                        ' while keeping the rest of the form's settings; mblnDirty is then set
                        ' Clean after the text change.
                        blnCopy = True
                        cboBatch.Text = ""
                        mblnDirty = clsData.Modified.Clean
                        sBatchName = ""
                    End If
                End If


            End With
        Catch ex As Exception
        Finally
        End Try
    End Sub
#End Region

#Region "UI Rules"
    ''' <summary>
    ''' Shared by six group-style lookups; each is expected to have columns named
    ''' Fin_Entity_Main_Code and Description, and only the description is shown, 105 pixels wide.
    ''' </summary>
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding, cboEntity16.DataCompleteBinding, cboAggGroup13.DataCompleteBinding, cboGroup13.DataCompleteBinding, cboAgrGroup14.DataCompleteBinding, cboGroup14.DataCompleteBinding
        Dim c As FMerge_LookUpDGV
        c = CType(sender, FMerge_LookUpDGV)
        With c.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Same layout as the group lookups, but the description column header reads "Entity Name" for
    ''' the five entity lookups.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding, cboAggEntity13.DataCompleteBinding, cboEntity13.DataCompleteBinding, cboAgrEntity14.DataCompleteBinding, cboEntity14.DataCompleteBinding
        Dim c As FMerge_LookUpDGV
        c = CType(sender, FMerge_LookUpDGV)
        With c.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Keeps cboGroup and cboEntity mutually exclusive and sets the analysis options of each detail
    ''' section based on whether a group is chosen.
    ''' </summary>
    Private Sub cboGroup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Dirty
        ' A string compared with "" is greater whenever it is not empty, so any typed text, even
        ' spaces, clears the entity; because of the Trim below, a text of only spaces still leaves
        ' the entity enabled.
        If cboGroup.Text > "" Then
            cboEntity.Text = ""
        End If

        ' With no group, every analysis option in sections 1 to 6 and 10 is enabled again, and the
        ' values taken from the group are cleared.
        If cboGroup.Text.Trim() = "" Then
            cboEntity.Enabled = True

            cboDetails1.Enabled = True
            rdAnalysisComparison1.Enabled = True
            rdAnalysisQuarterly1.Enabled = True
            rdAnalysisYearly1.Enabled = True


            cboDetails2.Enabled = True
            rdAnalysisComparison2.Enabled = True
            rdAnalysisQuarterly2.Enabled = True
            rdAnalysisYearly2.Enabled = True

            cboDetails3.Enabled = True
            rdAnalysisComparison3.Enabled = True
            rdAnalysisQuarterly3.Enabled = True
            rdAnalysisYearly3.Enabled = True

            cboDetails4.Enabled = True
            rdAnalysisComparison4.Enabled = True
            rdAnalysisQuarterly4.Enabled = True
            rdAnalysisYearly4.Enabled = True
            rdMultipleQuarterly4.Enabled = True
            rdAnalysisComparisonYTD4.Enabled = True

            cboDetails5.Enabled = True
            rdAnalysisComparison5.Enabled = True
            rdAnalysisQuarterly5.Enabled = True
            rdAnalysisYearly5.Enabled = True
            rdMultipleQuarterly5.Enabled = True
            rdAnalysisComparisonYTD5.Enabled = True


            cboDetails6.Enabled = True
            rdAnalysisComparison6.Enabled = True
            rdAnalysisQuarterly6.Enabled = True
            rdAnalysisYearly6.Enabled = True
            rdMultipleQuarterly6.Enabled = True
            rdAnalysisComparisonYTD6.Enabled = True


            cboDetails8.Enabled = True


            cboCFReconDesc9.Text = ""
            cboDetails10.Enabled = True
            rdAnalysisComparison10.Enabled = True
            rdAnalysisQuarterly10.Enabled = True
            rdAnalysisYearly10.Enabled = True
            rdMultipleQuarterly10.Enabled = True
            rdAnalysisComparisonYTD10.Enabled = True

            ' cboGroup13 and cboGroup14 are cleared only when their manual selection box is
            ' unchecked, so a value the user picked by hand stays.
            If chkManualSelection13.Checked = False Then
                cboGroup13.Text = ""
            End If
            If chkManualSelection14.Checked = False Then
                cboGroup14.Text = ""
            End If
            cboEntity16.Text = ""

        Else
            ' With a group chosen, each detail section allows analysis options only when the
            ' ParameterID of its selected detail is "4" or empty.
            cboEntity.Enabled = False
            '<!-- 13apr2012
            cboDetails1.Enabled = True
            ' The Text call with a column name returns that column of the chosen row; any other
            ' ParameterID forces the year-to-date option and disables the analysis options.
            Select Case FMergeBusiness.clsExtended.IsDBStrNull(cboDetails1.Text("ParameterID"))
                Case "4", ""
                    rdAnalysisComparison1.Enabled = True
                    rdAnalysisQuarterly1.Enabled = True
                    rdAnalysisYearly1.Enabled = True
                Case Else
                    rdYearToDate1.Checked = True
                    rdAnalysisComparison1.Enabled = False
                    rdAnalysisQuarterly1.Enabled = False
                    rdAnalysisYearly1.Enabled = False
            End Select
            cboDetails2.Enabled = True
            Select Case FMergeBusiness.clsExtended.IsDBStrNull(cboDetails2.Text("ParameterID"))
                Case "4", ""
                    rdAnalysisComparison2.Enabled = True
                    rdAnalysisQuarterly2.Enabled = True
                    rdAnalysisYearly2.Enabled = True
                Case Else
                    rdYearToDate2.Checked = True
                    rdAnalysisComparison2.Enabled = False
                    rdAnalysisQuarterly2.Enabled = False
                    rdAnalysisYearly2.Enabled = False
            End Select
            cboDetails3.Enabled = True
            Select Case FMergeBusiness.clsExtended.IsDBStrNull(cboDetails3.Text("ParameterID"))
                Case "4", ""
                    rdAnalysisComparison3.Enabled = True
                    rdAnalysisQuarterly3.Enabled = True
                    rdAnalysisYearly3.Enabled = True
                Case Else
                    rdYearToDate3.Checked = True
                    rdAnalysisComparison3.Enabled = False
                    rdAnalysisQuarterly3.Enabled = False
                    rdAnalysisYearly3.Enabled = False
            End Select
            cboDetails4.Enabled = True
            Select Case FMergeBusiness.clsExtended.IsDBStrNull(cboDetails4.Text("ParameterID"))
                Case "4", ""
                    rdAnalysisComparison4.Enabled = True
                    rdAnalysisQuarterly4.Enabled = True
                    rdAnalysisYearly4.Enabled = True
                    rdMultipleQuarterly4.Enabled = True
                    rdAnalysisComparisonYTD4.Enabled = True
                Case Else
                    ' Sections 4, 5, 6, 8 and 10 keep an existing year-to choice and check
                    ' year-to-period only when none of the three is set, unlike sections 1 to 3,
                    ' which always switch to year-to-date.
                    If rdYearToPeriod4.Checked = False And rdYearToQuarter4.Checked = False And rdYearToDate4.Checked = False Then
                        rdYearToPeriod4.Checked = True
                    End If
                    rdAnalysisComparison4.Enabled = False
                    rdAnalysisQuarterly4.Enabled = False
                    rdAnalysisYearly4.Enabled = False
                    rdMultipleQuarterly4.Enabled = False
                    rdAnalysisComparisonYTD4.Enabled = False
            End Select
            cboDetails5.Enabled = True
            Select Case FMergeBusiness.clsExtended.IsDBStrNull(cboDetails5.Text("ParameterID"))
                Case "4", ""
                    rdAnalysisComparison5.Enabled = True
                    rdAnalysisQuarterly5.Enabled = True
                    rdAnalysisYearly5.Enabled = True
                    rdMultipleQuarterly5.Enabled = True
                    rdAnalysisComparisonYTD5.Enabled = True
                Case Else
                    If rdYearToPeriod5.Checked = False And rdYearToQuarter5.Checked = False And rdYearToDate5.Checked = False Then
                        rdYearToPeriod5.Checked = True
                    End If
                    rdAnalysisComparison5.Enabled = False
                    rdAnalysisQuarterly5.Enabled = False
                    rdAnalysisYearly5.Enabled = False
                    rdMultipleQuarterly5.Enabled = False
                    rdAnalysisComparisonYTD5.Enabled = False
            End Select
            cboDetails6.Enabled = True
            Select Case FMergeBusiness.clsExtended.IsDBStrNull(cboDetails6.Text("ParameterID"))
                Case "4", ""
                    rdAnalysisComparison6.Enabled = True
                    rdAnalysisQuarterly6.Enabled = True
                    rdAnalysisYearly6.Enabled = True
                    rdMultipleQuarterly6.Enabled = True
                    rdAnalysisComparisonYTD6.Enabled = True
                Case Else
                    If rdYearToPeriod6.Checked = False And rdYearToQuarter6.Checked = False And rdYearToDate6.Checked = False Then
                        rdYearToPeriod6.Checked = True
                    End If
                    rdAnalysisComparison6.Enabled = False
                    rdAnalysisQuarterly6.Enabled = False
                    rdAnalysisYearly6.Enabled = False
                    rdMultipleQuarterly6.Enabled = False
                    rdAnalysisComparisonYTD6.Enabled = False
            End Select
            cboDetails8.Enabled = True
            ' Section 8 has no analysis options to toggle, so only the default year-to choice is
            ' set here.
            Select Case FMergeBusiness.clsExtended.IsDBStrNull(cboDetails8.Text("ParameterID"))
                Case "4", ""
                Case Else
                    If rdYearToPeriod8.Checked = False And rdYearToQuarter8.Checked = False And rdYearToDate8.Checked = False Then
                        rdYearToPeriod8.Checked = True
                    End If
            End Select
            ' Section 9 has no analysis options; its option type, period and CF recon controls are
            ' set up by gf_IntializeForm from the current group and entity.
            pclsRptPackageFSBatch.gf_IntializeForm(cboOptionType9, cboPeriod9, cboGroup, cboEntity, cboCFReconDesc9)

            cboDetails10.Enabled = True
            Select Case FMergeBusiness.clsExtended.IsDBStrNull(cboDetails10.Text("ParameterID"))
                Case "4", ""
                    rdAnalysisComparison10.Enabled = True
                    rdAnalysisQuarterly10.Enabled = True
                    rdAnalysisYearly10.Enabled = True
                    rdMultipleQuarterly10.Enabled = True
                    rdAnalysisComparisonYTD10.Enabled = True
                Case Else
                    If rdYearToPeriod10.Checked = False And rdYearToQuarter10.Checked = False And rdYearToDate10.Checked = False Then
                        rdYearToPeriod10.Checked = True
                    End If
                    rdAnalysisComparison10.Enabled = False
                    rdAnalysisQuarterly10.Enabled = False
                    rdAnalysisYearly10.Enabled = False
                    rdMultipleQuarterly10.Enabled = False
                    rdAnalysisComparisonYTD10.Enabled = False
            End Select


            If chkManualSelection13.Checked = False Then
                ' Copies the group's description into the section 13 and 14 group lookups only
                ' when their manual selection is off.
                cboGroup13.ReturnID(cboGroup.Text("Description"), "Description")
            End If
            If chkManualSelection14.Checked = False Then
                cboGroup14.ReturnID(cboGroup.Text("Description"), "Description")
            End If

            '7nov2013
            cboEntity16.ReturnID(cboGroup.Text("Description"), "Description")
            '7nov2013
        End If

    End Sub

    ''' <summary>
    ''' Does nothing while chkManualSelection13 is unchecked, so values set there from the main
    ''' group neither clear cboEntity13 nor mark the form dirty.
    ''' </summary>
    Private Sub cboGroup13_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup13.TextChanged
        If chkManualSelection13.Checked = False Then Exit Sub
        objError.Clear()
        mblnDirty = clsData.Modified.Dirty
        If cboGroup13.Text > "" Then
            cboEntity13.Text = ""
        End If
        If cboGroup13.Text.Trim() = "" Then
            cboEntity13.Enabled = True
        Else
            cboEntity13.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same rule as section 13, controlled by chkManualSelection14.
    ''' </summary>
    Private Sub cboGroup14_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup14.TextChanged
        If chkManualSelection14.Checked = False Then Exit Sub
        objError.Clear()
        mblnDirty = clsData.Modified.Dirty
        If cboGroup14.Text > "" Then
            cboEntity14.Text = ""
        End If
        If cboGroup14.Text.Trim() = "" Then
            cboEntity14.Enabled = True
        Else
            cboEntity14.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Unlike cboGroup13, this aggregate group always applies the group and entity rule, with no
    ''' manual selection check.
    ''' </summary>
    Private Sub cboAggGroup13_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAggGroup13.TextChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Dirty
        If cboAggGroup13.Text > "" Then
            cboAggEntity13.Text = ""
        End If

        If cboAggGroup13.Text.Trim() = "" Then
            cboAggEntity13.Enabled = True
        Else
            cboAggEntity13.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Works like the section 13 aggregate rule, applied to the section 14 group and entity pair.
    ''' </summary>
    Private Sub cboAgrGroup14_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAgrGroup14.TextChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Dirty
        If cboAgrGroup14.Text > "" Then
            cboAgrEntity14.Text = ""
        End If

        If cboAgrGroup14.Text.Trim() = "" Then
            cboAgrEntity14.Enabled = True
        Else
            cboAgrEntity14.Enabled = False
        End If
    End Sub
#End Region
End Class
