' Handles record navigation, tab switching and control visibility for the data extract/export
' template setup form. The toolbar "up" handler can validate and save pending edits, reset the
' form, and then step to the previous row of the summary grid. NavigateUp and NavigateDown read
' the neighbouring row's code, load that record through RetrieveFormData, and only then move
' iCurRow. Shared state ties these together: mblnDirty tracks unsaved edits, sFinCode holds the
' current record's code, and bIsLoadForm is raised around bulk loads and resets. clearForm returns
' inputs to their defaults and hides every optional control group through the ps_Visible helpers.
Imports FMergeControl
Imports FMergeBusiness
Imports RalviRel
Imports DrateTix

Partial Public Class M_DataExtractExport_TemptSetup
    Inherits bsForm

#Region "User Sub/Function"
    ''' <summary>
    ''' A "Yes" from gf_NavigateRecord starts the save path: a security check, then validation, then
    ''' save, a form reset, and navigation. If the security check or validation fails, the method
    ''' ends without moving, so the user stays on the record. Any other answer throws away the edits
    ''' and moves anyway.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsDataExtractExportTemptSetup
            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If pclsDataExtractExportTemptSetupCommon.gf_ValidateUserSecurities(True) Then
                    ' objError is passed to gf_Validate along with the inputs, so validation
                    ' messages end up there while the form stays on the current record.
                    If .gf_Validate(objError, txtCode, txtDescription, sFinCode, cboDataSource, cboDataFormat, _
                                    cboPrimary, cboSecondary, txtNumber, _
                                    cboSegmentType, cboSegmentListing, cboSegment, _
                                    cboBudgetPlan, cboBudgetJrActual1, cboBudgetJrActual2, cboCFMethod, dgvNTFS) Then
                        .gf_SaveRecord(sFinCode, txtCode, txtDescription, cboDataSource, cboDataFormat, _
                                       cboPrimary, cboSecondary, txtNumber, chkCurrentYrDataOnly, chkYearLeft, _
                                       cboSegmentType, cboSegmentListing, Me.Name, cboSegment, cboBudgetPlan, _
                                       cboBudgetJrActual1, cboBudgetJrActual2, cboCFMethod, chkPrimaryIntercoCF1, _
                                       chkPrimaryIntercoCF2, chkPrimaryIntercoCF3, chkPrimaryIntercoCF4, chkPrimaryIntercoCF5, _
                                       chkPrimaryIntercoCF6, chkPrimaryIntercoCF7, chkPrimaryIntercoCF8, chkPrimaryIntercoCF9, dgvNTFS, _
                                       chkInterCoExcludeGrpJr, chkChangePLDivtoRE, chkExcludeAutoReversal)
                        bIsLoadForm = True
                        .gf_ClearForm(Me)
                        ' The form is reinitialised through the business object before NavigateUp
                        ' runs, but NavigateUp still uses the existing iCurRow to pick the
                        ' previous row.
                        .gf_IntializeForm(dgvSummary, cboDataSource, cboPrimary, cboSecondary, cboSegmentType, cboSegment, _
                          cboBudgetPlan, cboBudgetJrActual1, cboBudgetJrActual2, cboCFMethod, dgvNTFS)
                        ' sFinCode is emptied here, and NavigateUp sets it again only if a
                        ' previous row exists. At row 0 it stays empty and no record is loaded.
                        sFinCode = ""
                        clearForm()
                        bIsLoadForm = False
                        Me.NavigateUp()
                    End If
                End If
            Else
                ' The discard path resets the inputs only and does not call gf_ClearForm or
                ' gf_IntializeForm.
                bIsLoadForm = True
                clearForm()
                bIsLoadForm = False
                Me.NavigateUp()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Moves one row toward the top of the summary grid. For example, with iCurRow = 3 it reads the
    ''' code from row 2, loads that record, and sets iCurRow to 2. At row 0 nothing happens.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            If Me.iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(Me.iCurRow - 1).Cells("Fin_DataExtractExport_Tempt_Code").Value
                Me.RetrieveFormData(sFinCode)
                ' Loading fills the bound controls, and their change events mark the form dirty
                ' through DataTextChanged. Resetting the flag here makes a freshly loaded record
                ' count as unchanged.
                mblnDirty = clsData.Modified.eNo
                ' The row index moves only after the record loads. If loading throws, the
                ' exception is reported and the form stays on the current row.
                Me.iCurRow -= 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors NavigateUp in the other direction, stopping at the last row. With 5 rows, iCurRow =
    ''' 4 fails the check and nothing happens. As in NavigateUp, the index advances only after the
    ''' record loads, so an exception leaves the form on the current row.
    ''' </summary>
    Private Sub NavigateDown()
        Try
            If Me.iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(Me.iCurRow + 1).Cells("Fin_DataExtractExport_Tempt_Code").Value
                Me.RetrieveFormData(sFinCode)
                mblnDirty = clsData.Modified.eNo
                Me.iCurRow += 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Selecting tab index 0 resets everything: inputs, grids, errors, both dirty flags, and the
    ''' current code. Selecting any other tab only moves focus to txtCode and marks the form clean,
    ''' without loading a record.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        If tabInfomation.SelectedIndex = 0 Then
            bIsLoadForm = True
            With pclsDataExtractExportTemptSetup
                .gf_ClearForm(Me)
                .gf_IntializeForm(dgvSummary, cboDataSource, cboPrimary, cboSecondary, cboSegmentType, cboSegment, _
                                  cboBudgetPlan, cboBudgetJrActual1, cboBudgetJrActual2, cboCFMethod, dgvNTFS)
                clearForm()
            End With
            objError.Clear()
            mblnDirty = clsData.Modified.eNo
            iDeleteDirty = 0
            sFinCode = ""
            bIsLoadForm = False
        Else
            txtCode.Focus() 'Reset focus
            mblnDirty = clsData.Modified.eNo
        End If
    End Sub
    ''' <summary>
    ''' Runs whenever the details page loses focus. When intClickTime is 1 it only clears the error
    ''' messages. When focus has moved to the tab control, the user is asked to keep or discard the
    ''' pending edits.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        objError.Clear() 'Clear Error Message
        If intClickTime = 1 Then
            Exit Sub
        End If
        If tabInfomation.Focused Then
            With pclsDataExtractExportTemptSetup
                If clsData.gf_CloseForm(mblnDirty) = DialogResult.Yes Then
                    ' Keeping the edits goes through the save-and-new toolbar handler instead of
                    ' saving inline.
                    tlbBsForm_ToolBarbtnSaveNNew_Click()
                Else
                    bIsLoadForm = True
                    .gf_ClearForm(Me)
                    .gf_IntializeForm(dgvSummary, cboDataSource, cboPrimary, cboSecondary, cboSegmentType, cboSegment, _
                                      cboBudgetPlan, cboBudgetJrActual1, cboBudgetJrActual2, cboCFMethod, dgvNTFS)
                    clearForm()
                    bIsLoadForm = False
                    mblnDirty = clsData.Modified.eNo
                    iDeleteDirty = 0
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Returns every input to its default state and hides the optional control groups. The number
    ''' box gets "0" rather than empty text.
    ''' </summary>
    Private Sub clearForm()
        Me.txtCode.Text = ""
        Me.txtDescription.Text = ""
        Me.txtNumber.Text = "0"
        Me.chkCurrentYrDataOnly.Checked = False
        Me.chkYearLeft.Checked = False
        Me.cboDataFormat.Text = ""
        Me.cboDataFormat.Enabled = False
        Me.cboSecondary.Text = ""
        Me.cboSegmentListing.Text = ""
        Me.cboSegmentListing.Enabled = False
        Me.ps_VisibleSecondaryControl(False)
        Me.ps_VisibleNumberControl(False)
        Me.ps_VisibleYearLeftControl(False)
        Me.ps_VisibleCurrentYrDataOnlyControl(False)
        Me.ps_VisibleTabSettingControl(False)
        Me.ps_VisibleSegmentTypeControl(False)
        Me.ps_VisibleSegmentControl(False)
        Me.ps_VisibleSegmentListingControl(False)
        Me.ps_VisibleBudgetPlanControl(False)
        Me.ps_VisibleBudgetJrActual1Control(False)
        Me.ps_VisibleBudgetJrActual2Control(False)
        Me.ps_VisibleCFMethodControl(False)
        ' The CF method combo is reset through ReturnID with fixed arguments while its group is
        ' hidden.
        Me.cboCFMethod.ReturnID("100", "ParameterID")
        Me.ps_VisibleCFTranxExcludeTextControl(False)
        Me.ps_VisiblePrimaryCFIntercoControl(False)
        Me.chkPrimaryCFExcludeAll.Checked = False
        ' Also re-enables the nine intercompany boxes, which the exclude-all option may have left
        ' disabled.
        Me.gs_ClearPrimaryIntercoChkBox()
        Me.pclsDataExtractExportTemptSetup.gf_IntializeNTFSDGV(dgvNTFS)
        ' Unchecking select-all raises its CheckedChanged handler only if it was checked. That
        ' handler marks the form dirty, so callers that want a clean form reset mblnDirty after
        ' calling clearForm.
        Me.chkNTFSSelectAll.Checked = False
        Me.chkInterCoExcludeGrpJr.Checked = False
        Me.chkChangePLDivtoRE.Checked = False
        Me.chkExcludeAutoReversal.Checked = False
    End Sub

    ''' <summary>
    ''' Each ps_Visible helper shows or hides a label together with its input, or a single control.
    ''' The parameter is ByRef but only read, and callers pass literals.
    ''' </summary>
    Private Sub ps_VisibleSecondaryControl(ByRef blnVisible As Boolean)
        lblSecondary.Visible = blnVisible
        cboSecondary.Visible = blnVisible
    End Sub

    Private Sub ps_VisibleNumberControl(ByRef blnVisible As Boolean)
        lblNumber.Visible = blnVisible
        txtNumber.Visible = blnVisible
    End Sub

    Private Sub ps_VisibleYearLeftControl(ByRef blnVisible As Boolean)
        chkYearLeft.Visible = blnVisible
    End Sub

    Private Sub ps_VisibleCurrentYrDataOnlyControl(ByRef blnVisible As Boolean)
        chkCurrentYrDataOnly.Visible = blnVisible
    End Sub

    Private Sub ps_VisibleTabSettingControl(ByRef blnVisible As Boolean)
        tabSetting.Visible = blnVisible
    End Sub

    Private Sub ps_VisibleSegmentTypeControl(ByRef blnVisible As Boolean)
        lblSegmentType.Visible = blnVisible
        cboSegmentType.Visible = blnVisible
    End Sub

    Private Sub ps_VisibleSegmentControl(ByRef blnVisible As Boolean)
        lblSegment.Visible = blnVisible
        cboSegment.Visible = blnVisible
    End Sub

    Private Sub ps_VisibleSegmentListingControl(ByRef blnVisible As Boolean)
        lblSegmentListing.Visible = blnVisible
        cboSegmentListing.Visible = blnVisible
    End Sub

    Private Sub ps_VisibleBudgetPlanControl(ByRef blnVisible As Boolean)
        lblBudgetPlan.Visible = blnVisible
        cboBudgetPlan.Visible = blnVisible
    End Sub

    Private Sub ps_VisibleBudgetJrActual1Control(ByRef blnVisible As Boolean)
        lblBudgetJrActual1.Visible = blnVisible
        cboBudgetJrActual1.Visible = blnVisible
    End Sub

    Private Sub ps_VisibleBudgetJrActual2Control(ByRef blnVisible As Boolean)
        lblBudgetJrActual2.Visible = blnVisible
        cboBudgetJrActual2.Visible = blnVisible
    End Sub

    Private Sub ps_VisibleCFMethodControl(ByRef blnVisible As Boolean)
        lblCFMethod.Visible = blnVisible
        cboCFMethod.Visible = blnVisible
    End Sub

    Private Sub ps_VisibleCFTranxExcludeTextControl(ByRef blnVisible As Boolean)
        lbCFlTranxExcludeText.Visible = blnVisible
    End Sub

    Private Sub ps_VisiblePrimaryCFIntercoControl(ByRef blnVisible As Boolean)
        pnlPrimaryCFInterco.Visible = blnVisible
    End Sub

    Private Sub txtDescription_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDescription.KeyPress
        ' Does not allow the special characters \/*[]:?
        Try
            ' Key codes 92, 47, 42, 91, 93, 58 and 63 are the characters listed above. Setting
            ' Handled drops the keystroke. Only typed keys raise KeyPress, so text assigned in
            ' code bypasses this check.
            If (Asc(e.KeyChar) = 92) Or (Asc(e.KeyChar) = 47) Or (Asc(e.KeyChar) = 42) Or _
               (Asc(e.KeyChar) = 91) Or (Asc(e.KeyChar) = 93) Or (Asc(e.KeyChar) = 58) Or _
               (Asc(e.KeyChar) = 63) Then e.Handled = True

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The ByRef parameter shadows the form field of the same name inside this method. The business
    ''' object fills every passed control from the record with that code.
    ''' </summary>
    Private Sub RetrieveFormData(ByRef sFinCode As String)
        bIsLoadForm = True
        With pclsDataExtractExportTemptSetup
            .gf_RetrieveRecord(sFinCode, txtCode, txtDescription, cboDataSource, cboDataFormat, cboPrimary, _
                               cboSecondary, txtNumber, chkCurrentYrDataOnly, chkYearLeft, cboSegmentType, cboSegmentListing, _
                               cboSegment, cboBudgetPlan, cboBudgetJrActual1, cboBudgetJrActual2, cboCFMethod, _
                               chkPrimaryCFExcludeAll, chkPrimaryIntercoCF1, chkPrimaryIntercoCF2, chkPrimaryIntercoCF3, _
                               chkPrimaryIntercoCF4, chkPrimaryIntercoCF5, chkPrimaryIntercoCF6, chkPrimaryIntercoCF7, _
                               chkPrimaryIntercoCF8, chkPrimaryIntercoCF9, dgvNTFS, chkInterCoExcludeGrpJr, chkChangePLDivtoRE, _
                               chkExcludeAutoReversal)
        End With
        bIsLoadForm = False
    End Sub

    ''' <summary>
    ''' Any edit in the listed controls marks the form dirty and clears shown errors. The flag is
    ''' set even while bIsLoadForm is raised, which is why loaders reset it afterwards. Controls not
    ''' listed here, such as cboDataSource, do not mark the form dirty through this handler.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                        txtCode.TextChanged, txtDescription.TextChanged, cboBudgetJrActual1.TextChanged, cboBudgetJrActual2.TextChanged, cboBudgetPlan.TextChanged, _
                        cboCFMethod.TextChanged, cboPrimary.TextChanged, cboSecondary.TextChanged, _
                        cboSegmentListing.TextChanged, txtNumber.TextChanged, chkCurrentYrDataOnly.CheckedChanged, chkYearLeft.CheckedChanged, _
                        chkPrimaryIntercoCF1.CheckedChanged, chkPrimaryIntercoCF2.CheckedChanged, chkPrimaryIntercoCF3.CheckedChanged, _
                        chkPrimaryIntercoCF4.CheckedChanged, chkPrimaryIntercoCF5.CheckedChanged, chkPrimaryIntercoCF6.CheckedChanged, _
                        chkPrimaryIntercoCF7.CheckedChanged, chkPrimaryIntercoCF8.CheckedChanged, chkPrimaryIntercoCF9.CheckedChanged, chkInterCoExcludeGrpJr.CheckedChanged, chkChangePLDivtoRE.CheckedChanged, chkExcludeAutoReversal.CheckedChanged
        mblnDirty = clsData.Modified.eYes
        objError.Clear()
    End Sub

    ''' <summary>
    ''' Checking exclude-all ticks and locks all nine intercompany boxes. Each tick raises
    ''' DataTextChanged and marks the form dirty. Unchecking it clears and unlocks them all. For
    ''' example, if only box 3 was ticked, ticking and then unticking exclude-all leaves all nine
    ''' cleared; box 3 is not restored.
    ''' </summary>
    Private Sub chkPrimaryCFExcludeAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                        chkPrimaryCFExcludeAll.CheckedChanged
        Try
            If chkPrimaryCFExcludeAll.Checked = True Then
                Me.chkPrimaryIntercoCF1.Checked = True
                Me.chkPrimaryIntercoCF2.Checked = True
                Me.chkPrimaryIntercoCF3.Checked = True
                Me.chkPrimaryIntercoCF4.Checked = True
                Me.chkPrimaryIntercoCF5.Checked = True
                Me.chkPrimaryIntercoCF6.Checked = True
                Me.chkPrimaryIntercoCF7.Checked = True
                Me.chkPrimaryIntercoCF8.Checked = True
                Me.chkPrimaryIntercoCF9.Checked = True
                Me.chkPrimaryIntercoCF1.Enabled = False
                Me.chkPrimaryIntercoCF2.Enabled = False
                Me.chkPrimaryIntercoCF3.Enabled = False
                Me.chkPrimaryIntercoCF4.Enabled = False
                Me.chkPrimaryIntercoCF5.Enabled = False
                Me.chkPrimaryIntercoCF6.Enabled = False
                Me.chkPrimaryIntercoCF7.Enabled = False
                Me.chkPrimaryIntercoCF8.Enabled = False
                Me.chkPrimaryIntercoCF9.Enabled = False
            Else
                Me.gs_ClearPrimaryIntercoChkBox()
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Unchecks and re-enables the nine intercompany boxes. It is used both when exclude-all is
    ''' turned off and by clearForm.
    ''' </summary>
    Private Sub gs_ClearPrimaryIntercoChkBox()
        Me.chkPrimaryIntercoCF1.Checked = False
        Me.chkPrimaryIntercoCF2.Checked = False
        Me.chkPrimaryIntercoCF3.Checked = False
        Me.chkPrimaryIntercoCF4.Checked = False
        Me.chkPrimaryIntercoCF5.Checked = False
        Me.chkPrimaryIntercoCF6.Checked = False
        Me.chkPrimaryIntercoCF7.Checked = False
        Me.chkPrimaryIntercoCF8.Checked = False
        Me.chkPrimaryIntercoCF9.Checked = False
        Me.chkPrimaryIntercoCF1.Enabled = True
        Me.chkPrimaryIntercoCF2.Enabled = True
        Me.chkPrimaryIntercoCF3.Enabled = True
        Me.chkPrimaryIntercoCF4.Enabled = True
        Me.chkPrimaryIntercoCF5.Enabled = True
        Me.chkPrimaryIntercoCF6.Enabled = True
        Me.chkPrimaryIntercoCF7.Enabled = True
        Me.chkPrimaryIntercoCF8.Enabled = True
        Me.chkPrimaryIntercoCF9.Enabled = True
    End Sub

    ''' <summary>
    ''' Copies the select-all state into the "Select" cell of every NTFS row. The form is marked
    ''' dirty first, so even an empty grid counts as a change.
    ''' </summary>
    Private Sub chkNTFSSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                chkNTFSSelectAll.CheckedChanged
        Try
            mblnDirty = clsData.Modified.eYes
            objError.Clear()

            With dgvNTFS
                ' With no rows the loop body is skipped.
                If .Rows.Count > 0 Then
                    For iIndex As Integer = 0 To .Rows.Count - 1
                        .Rows(iIndex).Cells("Select").Value = chkNTFSSelectAll.Checked
                    Next
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub


#End Region

End Class
