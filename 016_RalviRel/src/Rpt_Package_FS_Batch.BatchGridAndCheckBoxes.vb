' Event handlers for a batch financial-statement report form. They react to lookup combos,
' checkboxes, the batch-name selector, the details grid and the import-folder picker. Most
' handlers set the shared mblnDirty flag to mark unsaved changes. sBatchName holds the batch
' currently shown, and blnCopy marks a Save As. After a lookup grid binds, its handlers hide
' internal columns. Others switch dependent controls on or off, or hand loading, saving and lookup
' setup to business objects such as pclsRptPackageFSBatch. cboBatch_Validated is the central flow:
' it offers to save pending changes before loading another batch.
Imports FMergeBusiness

Partial Public Class Rpt_Package_FS_Batch
    Inherits DrateTix.bsForm

#Region "Event Sum 1: Balance Sheet"
    ''' <summary>
    ''' When the current selection's ParameterID is 1, the detail checkbox is both disabled and
    ''' cleared, so that level can never keep a detail flag. Any other value re-enables the checkbox
    ''' but leaves its checked state as the user last set it.
    ''' </summary>
    Private Sub cboLevel11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLevel11.TextChanged
        objError.Clear()

        mblnDirty = clsData.Modified.Yes

        If cboLevel11.Text("ParameterID") = 1 Then
            chkShowDetail11.Enabled = False
            chkShowDetail11.Checked = False
        Else
            chkShowDetail11.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Same rule as cboLevel11, applied to the cboLevel12 and chkShowDetail12 pair.
    ''' </summary>
    Private Sub cboLevel12_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLevel12.TextChanged
        objError.Clear()

        mblnDirty = clsData.Modified.Yes

        If cboLevel12.Text("ParameterID") = 1 Then
            chkShowDetail12.Enabled = False
            chkShowDetail12.Checked = False
        Else
            chkShowDetail12.Enabled = True
        End If
    End Sub

#End Region

#Region "Event Sum 2: Income Statement"
    ''' <summary>
    ''' Runs once the lookup grid is bound. It hides the type, ID and row-number columns so only
    ''' Description shows, under the header "Level".
    ''' </summary>
    Private Sub cboLevel8_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel8.DataCompleteBinding
        With cboLevel8.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Level"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Same column layout as the level lookup, but the Description header reads "View Level".
    ''' </summary>
    Private Sub cboDetails_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboDetails8.DataCompleteBinding
        With cboDetails8.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "View Level"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' A details choice with ParameterID 4 needs no period mode. Any other choice guarantees one
    ''' period radio button is set. For example, with ParameterID 2 and none of the three radios
    ''' checked, rdYearToPeriod8 becomes checked. e.Cancel is never set, so focus always leaves the
    ''' control.
    ''' </summary>
    Private Sub cboDetails8_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboDetails8.Validating
        Dim blnState As Boolean
        objError.Clear()
        mblnDirty = clsData.Modified.Yes

        If cboDetails8.Text("ParameterID") = 4 Then
        Else
            ' True only when all three period radio buttons are unchecked.
            blnState = Not rdYearToPeriod8.Checked And Not rdYearToQuarter8.Checked And Not rdYearToDate8.Checked
            If blnState = True Then
                rdYearToPeriod8.Checked = True
            End If
        End If
    End Sub
#End Region

#Region "Event Sum 3: Statement of Changes in Equity"
    Private Sub cboOptionType9_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboOptionType9.DataCompleteBinding
        Dim pcboLookupDGV As DrateTix.FMerge_LookUpDGV

        ' Takes the grid from sender rather than from the named control. CType throws
        ' InvalidCastException if sender is not an FMerge_LookUpDGV.
        pcboLookupDGV = CType(sender, DrateTix.FMerge_LookUpDGV)

        With pcboLookupDGV.dgvLookUp
            .Columns("ParameterID").Visible = False
            .Columns("Code").Width = 80
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboOptionType9_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOptionType9.TextChanged
        objError.Clear()

        mblnDirty = clsData.Modified.Yes

        ' A blank option type hides the panel and clears the recon description. A non-blank one
        ' shows the panel and rebuilds the lookups. The period lookup is initialized first because
        ' the second call reads cboPeriod9 to fill cboCFReconDesc9 for the chosen group and
        ' entity.
        If cboOptionType9.Text.Trim = "" Then
            pnlCF.Visible = False
            cboCFReconDesc9.Text = ""
        Else
            pnlCF.Visible = True
            pclsRptPackageFSBatch.gf_IntializeForm(cboOptionType9, lblPeriod9, cboPeriod9)
            pclsRptPackageFSBatch.gf_IntializeForm(cboOptionType9, cboPeriod9, cboGroup, cboEntity, cboCFReconDesc9)

        End If
    End Sub

    Private Sub cboPeriod9_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod9.TextChanged
        ' A non-blank period is resolved through ReturnID, then the recon-description lookup is
        ' rebuilt for it. Blanking the period only clears the recon description.
        If cboPeriod9.Text.Trim <> "" Then
            cboPeriod9.ReturnID(cboPeriod9.Text, cboPeriod9.ReturnValue)
            pclsRptPackageFSBatch.gf_IntializeForm(cboOptionType9, cboPeriod9, cboGroup, cboEntity, cboCFReconDesc9)
        Else
            cboCFReconDesc9.Text = ""
        End If
    End Sub

    Private Sub cboCFReconDesc9_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboCFReconDesc9.DataCompleteBinding
        ' Hides the code and row-number columns, leaving only Description visible in the
        ' recon-description lookup.
        With cboCFReconDesc9.frmLookUpDGV.dgvLookUp
            .Columns("Fin_CF_ReconWorking_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").Width = 105
        End With
    End Sub

#End Region

#Region "Event Sum 4:     Minority Interest/Annual Tax Reconciliation"

    Private Sub cboPercentageShareholding15_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPercentageShareholding15.DataCompleteBinding
        ' Hides the raw share value and row number in the shareholding lookup.
        With cboPercentageShareholding15.frmLookUpDGV.dgvLookUp
            .Columns("PercentageShare").Visible = False
            .Columns("RowNo").Visible = False
        End With
    End Sub

    Private Sub cboPercentageShareholdingInitializeCommon()
        ' The old selection is cleared first, so it stays blank when neither entity nor group is
        ' chosen. An entity takes precedence over a group when both are filled, and each passes
        ' its Fin_Entity_Main_Code to the reload.
        cboPercentageShareholding15.Text = ""
        If cboEntity.Text <> "" Or cboGroup.Text <> "" Then
            If cboEntity.Text <> "" Then
                pclsWComputationMinorityInterest.gf_IntializeForm(cboPercentageShareholding15, cboEntity.Text("Fin_Entity_Main_Code"), True)
            Else
                pclsWComputationMinorityInterest.gf_IntializeForm(cboPercentageShareholding15, cboGroup.Text("Fin_Entity_Main_Code"), True)
            End If
        End If
    End Sub

#End Region

#Region "Basic Info"
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        Dim blnLoaded As Boolean, blnGoOn As Boolean, blnFound As Boolean
        Dim sTempName As String
        Dim lngMsg As DialogResult
        Dim pclsRptPackageFSBatch As clsRptPackageFSBatch

        ' A blank name or the name already loaded (sBatchName) returns at once, so tabbing out
        ' without changing the batch triggers no reload or prompt.
        If cboBatch.Text = "" Then
            Exit Sub
        End If

        If cboBatch.Text = sBatchName Then
            Exit Sub
        End If

        Try
            sTempName = ""
            ' This local variable shadows the form field of the same name, so setting it to
            ' Nothing at the end leaves the field intact.
            pclsRptPackageFSBatch = Me.pclsRptPackageFSBatch
            If mblnDirty = clsData.Modified.No Then
                blnGoOn = True
            Else
                ' A batch is already loaded with unsaved changes. A normal switch is marked as
                ' found so the user is asked about saving; a Save As goes ahead without a prompt.
                If sBatchName <> "" Then    'Initialize Name In cboBatch
                    If blnCopy = False Then     'Check If Save As
                        blnFound = True
                        blnGoOn = False
                    Else                        'Save As
                        blnFound = False
                        blnGoOn = True
                    End If
                Else
                    ' No batch was loaded yet, so the typed name is checked for an existing
                    ' record. In the Save As case blnFound stays False and no prompt appears.
                    If pclsRptPackageFSBatch.gf_RetrieveRecord(Me, blnLoaded, Me.chkShowAll, True) = True Then        'Check Exist Data
                        If blnCopy = False Then  'Check If Save As
                            blnFound = True
                        Else
                            blnGoOn = True
                        End If
                    Else
                        blnFound = False
                    End If
                End If

                If blnFound = True Then
                    ' The typed name is parked in sTempName, and the box briefly shows the old
                    ' name so any save writes the old batch rather than the new one.
                    sTempName = cboBatch.Text
                    cboBatch.Text = sBatchName

                    lngMessage = CType(clsData.gf_NavigateRecord(mblnDirty), MsgBoxResult)
                    ' On Yes, the save runs only after the security and validation checks pass. If
                    ' validation or saving fails, blnGoOn stays False and the old name stays
                    ' displayed.
                    If lngMessage = MsgBoxResult.Yes Then       'Case : Yes
                        If pclsRptPackageCommon.gf_ValidateUserSecurities(True, "RptPackageFS") = True Then
                            If pclsRptPackageFSBatch.gf_Validate(objError, Me, "Save") = True Then
                                If pclsRptPackageFSBatch.gf_SaveRecord(Me) = True Then
                                    cboBatch.Text = sTempName
                                    blnGoOn = True
                                End If
                            End If
                        Else
                            cboBatch.Text = sBatchName
                            blnGoOn = False
                        End If
                    ElseIf lngMessage = MsgBoxResult.No Then    'Case : No
                        cboBatch.Text = sTempName
                        blnGoOn = True
                    ElseIf lngMessage = MsgBoxResult.Cancel Then    'Case: Cancel
                        cboBatch.Text = sBatchName      'Set to Current Page
                        blnGoOn = False
                    End If
                End If

            End If

            ' With blnGoOn set, an existing name is loaded unless this is a Save As. A Save As
            ' onto an existing name is refused, and an unknown name is treated as a new, dirty
            ' batch.
            If blnGoOn = True Then
                If pclsRptPackageFSBatch.gf_RetrieveRecord(Me, blnLoaded, Me.chkShowAll, True) = True Then     'Check Exist Or New Record
                    If blnCopy = False Then
                        ' The grid is hidden and its layout suspended during the populate call,
                        ' and both are restored afterwards. blnLoaded then decides whether the
                        ' form starts clean or dirty.
                        Me.dgvDetails.Visible = False
                        Me.dgvDetails.SuspendLayout()
                        Call pclsRptPackageFSBatch.gf_RetrieveRecord(Me, blnLoaded, Me.chkShowAll, False)   'Retrieve Record & Populate Into Page
                        If blnLoaded = True Then
                            mblnDirty = clsData.Modified.No
                        Else
                            mblnDirty = clsData.Modified.Yes
                        End If

                        Me.dgvDetails.ResumeLayout()
                        Me.dgvDetails.Visible = True
                    Else    'Save As
                        lngMsg = MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ' Clearing the name after the refusal means sBatchName becomes empty
                        ' below, so the next name typed is handled as if no batch were loaded.
                        cboBatch.Text = ""
                    End If
                ElseIf cboBatch.Text.Trim <> sBatchName Then    'New Name
                    mblnDirty = clsData.Modified.Yes
                End If

            ElseIf cboBatch.Text.Trim <> "" Then
                mblnDirty = clsData.Modified.Yes
            End If
            ' Resetting the dialog path makes the next Browse start from the import location or
            ' the default folder.
            FolderBrowserDialog.SelectedPath = ""
            ' Records whatever name is now displayed, whether new, reverted or empty, as the
            ' current batch for the next validation.
            sBatchName = cboBatch.Text
            pclsRptPackageFSBatch = Nothing
        Finally
            ' Runs even if a business call throws. Exceptions are not caught here, so they still
            ' reach the caller after the cursor is restored.
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
        End Try
    End Sub

    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        ' Typing in the batch box only clears error markers; loading waits for Validated.
        objError.Clear()
    End Sub
#End Region

#Region "Details"

    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        ' Any cell edit, including toggling a Select checkbox, marks the form dirty.
        mblnDirty = clsData.Modified.Yes
    End Sub

    Private Sub dgvDetails_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellClick
        Dim strTabIndex As String
        If dgvDetails.SelectedCells.Count > 0 Then
            ' Only clicks in column index 8 on a data row navigate; RowIndex -1 is the header row.
            ' The row's TabCode value is used as the name of the tab page to select.
            If e.ColumnIndex = 8 Then
                If e.RowIndex <> -1 Then
                    strTabIndex = dgvDetails.Rows(e.RowIndex).Cells("TabCode").Value
                    tabRptPackage.SelectTab(strTabIndex)

                End If
            End If
        End If
    End Sub

#End Region

#Region "Import Control"

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' The default folder is ensured to exist before it may be offered as a start path. The
        ' start path is chosen in order: the dialog's previous selection, then the import location
        ' if that folder exists, then the default folder.
        clsExtended.CheckFolderExists(sConsoleDefaultDir)
        FolderBrowserDialog.RootFolder = System.Environment.SpecialFolder.Desktop
        If FolderBrowserDialog.SelectedPath = "" Then
            If clsExtended.IsDBStrNull(txtImportLocation.Text) <> "" Then
                If System.IO.Directory.Exists(txtImportLocation.Text) Then
                    FolderBrowserDialog.SelectedPath = txtImportLocation.Text
                Else
                    FolderBrowserDialog.SelectedPath = sConsoleDefaultDir
                End If
            Else
                FolderBrowserDialog.SelectedPath = sConsoleDefaultDir
            End If
        Else
            FolderBrowserDialog.SelectedPath = FolderBrowserDialog.SelectedPath
        End If

        ' Cancelling the dialog leaves txtImportLocation unchanged.
        If FolderBrowserDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtImportLocation.Text = FolderBrowserDialog.SelectedPath

        Else
            Exit Sub
        End If
    End Sub

    Private Sub txtImportLocation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged
        ' Only a non-empty location marks the form dirty; clearing the box does not.
        If txtImportLocation.Text <> "" Then
            mblnDirty = clsData.Modified.Yes
        End If
    End Sub
#End Region


    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            Dim intRowNo As Integer

            ' Copies the checkbox state into every row's Select cell. ChkAll is then set to match,
            ' which runs chkAll_CheckedChanged only when its value actually changes. Any exception
            ' here is discarded.
            For intRowNo = 0 To dgvDetails.Rows.Count - 1
                dgvDetails.Rows(intRowNo).Cells("Select").Value = chkShowAll.Checked
            Next intRowNo

            If chkShowAll.Checked = True Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If

            mblnDirty = clsData.Modified.Yes
        Catch ex As Exception
        End Try
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            Dim blnPart As Boolean, intRowNo As Integer, intSRow As Integer, intHRow As Integer


            If dgvDetails.Rows.Count <= 0 Then
                Exit Sub
            End If

            ' Checked shows every row. Unchecked hides the unselected rows, but only if at least
            ' one row is selected. For example, with row A selected and row B not, B is hidden;
            ' with no rows selected, all rows stay visible.
            If ChkAll.Checked = True Then
                For intRowNo = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(intRowNo).Visible = True

                Next intRowNo
            Else

                ' The current cell is cleared first because DataGridView throws
                ' InvalidOperationException when hiding the row that holds the current cell.
                dgvDetails.CurrentCell = Nothing
                For intSRow = 0 To dgvDetails.RowCount - 1
                    If dgvDetails.Rows(intSRow).Cells("Select").Value = True Then
                        blnPart = True
                        Exit For
                    End If
                Next
                If blnPart = True Then
                    For intHRow = 0 To dgvDetails.RowCount - 1
                        If dgvDetails.Rows(intHRow).Cells("Select").Value = False Then
                            dgvDetails.Rows(intHRow).Visible = False
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub chkDefaultName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged
        ' Checked locks the file name and rebuilds it from the prefix and suffix. Unchecked makes
        ' it editable again and keeps the generated text.
        If chkDefaultName.Checked = True Then
            txtFileName.Enabled = False
            txtFileName.BackColor = System.Drawing.Color.WhiteSmoke

            Call pclsRptPackageFSBatch.gf_IntializeForm(txtPrefix, txtSuffix, txtFileName)    ' Intialize File Name



        Else
            txtFileName.Enabled = True
            txtFileName.BackColor = System.Drawing.Color.White


        End If
        mblnDirty = clsData.Modified.Yes
    End Sub

    Private Sub chkManualSelection13_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkManualSelection13.CheckedChanged
        objError.Clear()

        mblnDirty = clsData.Modified.Yes

        ' With manual selection off, both combos are locked and reset to the main group and entity
        ' codes. With it on, a blank pair enables both, and a filled combo is enabled while the
        ' other is disabled. If both are filled, the entity check runs last, so the entity stays
        ' enabled and the group is disabled.
        If chkManualSelection13.Checked = False Then
            cboGroup13.Enabled = False
            cboGroup13.ReturnID(cboGroup.Text("Fin_Entity_Main_Code"), "Fin_Entity_Main_Code")
            cboEntity13.Enabled = False
            cboEntity13.ReturnID(cboEntity.Text("Fin_Entity_Main_Code"), "Fin_Entity_Main_Code")
        Else
            If cboGroup13.Text.Trim = "" And cboEntity13.Text.Trim = "" Then
                cboGroup13.Enabled = True
                cboEntity13.Enabled = True
            Else
                If cboGroup13.Text.Trim <> "" Then
                    cboGroup13.Enabled = True
                    cboEntity13.Enabled = False
                End If

                If cboEntity13.Text.Trim <> "" Then
                    cboEntity13.Enabled = True
                    cboGroup13.Enabled = False
                End If
            End If
        End If
    End Sub

    Private Sub chkManualSelection14_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkManualSelection14.CheckedChanged
        objError.Clear()

        mblnDirty = clsData.Modified.Yes

        ' Same rule as section 13, plus the all-groups option is cleared and disabled. Because the
        ' manual checkbox is already False, chkAllGroup14_CheckedChanged exits early when it fires
        ' from this change.
        If chkManualSelection14.Checked = False Then
            cboGroup14.Enabled = False
            cboGroup14.ReturnID(cboGroup.Text("Fin_Entity_Main_Code"), "Fin_Entity_Main_Code")
            cboEntity14.Enabled = False
            cboEntity14.ReturnID(cboEntity.Text("Fin_Entity_Main_Code"), "Fin_Entity_Main_Code")

            chkAllGroup14.Checked = False
            chkAllGroup14.Enabled = False
        Else
            chkAllGroup14.Enabled = True
            If cboGroup14.Text.Trim = "" And cboEntity14.Text.Trim = "" Then
                cboGroup14.Enabled = True
                cboEntity14.Enabled = True
            Else
                If cboGroup14.Text.Trim <> "" Then
                    cboGroup14.Enabled = True
                    cboEntity14.Enabled = False
                End If

                If cboEntity14.Text.Trim <> "" Then
                    cboEntity14.Enabled = True
                    cboGroup14.Enabled = False
                End If
            End If
        End If
    End Sub

    Private Sub chkAllGroup14_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllGroup14.CheckedChanged
        objError.Clear()

        mblnDirty = clsData.Modified.Yes

        ' The all-groups option only applies under manual selection. Checking it clears and locks
        ' both combos; unchecking enables both, whatever they contain.
        If chkManualSelection14.Checked = False Then
            Exit Sub
        End If

        If chkAllGroup14.Checked = True Then
            cboGroup14.Text = ""
            cboEntity14.Text = ""
            cboGroup14.Enabled = False
            cboEntity14.Enabled = False
        Else
            cboGroup14.Enabled = True
            cboEntity14.Enabled = True
        End If
    End Sub

#Region "Event Sum 16 : Proof of Association"
    Private Sub chkIsGroup16_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIsGroup16.CheckedChanged
        With pclsProofOfAssociate
            ' The entity selection is cleared before the mode switches, so a group code never
            ' stays selected in entity mode or the reverse. The lookup is then rebuilt to match
            ' the checkbox.
            cboEntity16.Text = ""
            If chkIsGroup16.Checked = True Then
                lblEntity16.Text = "Group"
            Else
                lblEntity16.Text = "Entity"
            End If
            pclsProofOfAssociate.gf_IntializeForm(chkIsGroup16, cboEntity16)
        End With
    End Sub

#End Region

End Class
