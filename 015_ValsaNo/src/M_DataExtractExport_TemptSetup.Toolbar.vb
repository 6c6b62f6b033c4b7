' Handles the toolbar buttons and grid events of a record-setup form: adding, opening, saving,
' deleting and moving between records. Several fields are shared across the handlers. sFinCode
' holds the key of the loaded record and is empty for a new one. mblnDirty tracks unsaved edits.
' bIsLoadForm marks programmatic resets. iDeleteDirty is 1 only after a record is opened from the
' summary grid. Each save path runs the same order: user security check, then gf_Validate, then
' gf_SaveRecord. Only after a successful save does it clear the form, rebuild the lookups and
' reset the key and flags.
Option Explicit On
Imports FMergeBusiness

Partial Public Class M_DataExtractExport_TemptSetup
    Inherits bsForm

    Private Sub cboSegmentType_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSegmentType.TextChanged

        ' Any change to the segment type marks the form dirty, including changes made while the
        ' form is being cleared or loaded, because this handler does not check bIsLoadForm.
        mblnDirty = clsData.Modified.IsDirty

        objError.Clear()

        ' The listing's choices depend on the segment type, so the old listing text is wiped
        ' whenever the type changes. A blank or whitespace-only type leaves the listing disabled
        ' instead of repopulated.
        If cboSegmentListing.Visible = True Then
            cboSegmentListing.Text = ""
            If cboSegmentType.Text.Trim <> "" Then
                cboSegmentListing.Enabled = True
                pclsDataExtractExportTemptSetup.gf_IntializeSegmentListing(cboSegmentType, cboSegmentListing)
            Else
                cboSegmentListing.Enabled = False
            End If
        End If

    End Sub
    Private Sub cboSegmentListing_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSegmentListing.DataCompleteBinding
        ' The lookup grid is adjusted after binding, so these column names must match the bound
        ' data. A missing name makes Columns return Nothing, and setting a property on it throws.
        With cboSegmentListing.frmLookUpDGV.dgvLookUp
            .Columns("Fin_SegmentationCode").Visible = False
            .Columns("SegmentCode").HeaderText = "Code"
            .Columns("Description").HeaderText = "Segmentation"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboBudgetPlan_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboBudgetPlan.DataCompleteBinding
        ' Hides the key and row-number columns so only code and description show in the budget
        ' plan lookup.
        With cboBudgetPlan.frmLookUpDGV.dgvLookUp
            .Columns("Fin_BudgetPlan_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Code").HeaderText = "Code"
            .Columns("Code").Width = 70
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 50
        End With
    End Sub
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click

        ' Clearing and reinitialising the controls fires their change handlers, which set the
        ' dirty flag. The flag is therefore reset to NotDirty only after the reset is done, so a
        ' blank new record does not count as edited.
        bIsLoadForm = True
        sFinCode = ""
        ' Zero marks that no stored record is loaded. This value is later passed to gf_DeleteInfo.
        iDeleteDirty = 0
        With pclsDataExtractExportTemptSetup
            .gf_ClearForm(Me)
            .gf_IntializeForm(dgvSummary, cboDataSource, cboPrimary, cboSecondary, cboSegmentType, cboSegment, cboBudgetPlan, cboBudgetJrActual1, cboBudgetJrActual2, cboCFMethod, dgvNTFS)
            clearForm()
        End With
        sFinCode = ""
        bIsLoadForm = False
        mblnDirty = clsData.Modified.NotDirty
        tabInfomation.SelectTab("tabpDetails")
        txtCode.Focus()


    End Sub
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick

        ' An empty summary grid has no current row to open, so the handler stops before reading
        ' CurrentRow.
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub

        tabInfomation.SelectTab("tabpDetails")

        ' Remembers the row position and the record key. Later saves and deletes act on the record
        ' identified by sFinCode.
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_DataExtractExport_Tempt_Code").Value
        RetrieveFormData(sFinCode)
        txtCode.Focus()
        ' Marks a stored record as loaded, so the delete prompt knows there is something to
        ' delete.
        iDeleteDirty = 1
        ' Reset after RetrieveFormData because filling the controls fires change events that mark
        ' the form dirty.
        mblnDirty = clsData.Modified.NotDirty

        Exit Sub


    End Sub
    Private Sub dgvNTFS_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvNTFS.CellValueChanged

        ' The dirty flag is set before the bIsLoadForm check, so grid changes made while loading
        ' still mark the form dirty. Callers clear the flag once loading ends.
        mblnDirty = clsData.Modified.IsDirty

        If bIsLoadForm = True Then Exit Sub

        If e.RowIndex <> -1 Then

            If dgvNTFS.SelectedCells.Count <= 0 Then Exit Sub

        End If

    End Sub
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        ' intClickTime is 1 only while the close prompt and any save it triggers are running, then
        ' goes back to 0.
        intClickTime = 1

        ' A Yes answer saves and closes. If validation or the save fails, the form stays open
        ' because the save-and-close path only closes on success. Any answer other than Yes or No
        ' leaves the dirty flag and the form as they are.
        Dim dlgClose As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then

            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            ' Dirty is cleared only when the user chose not to save.
            mblnDirty = clsData.Modified.NotDirty
        End If
        intClickTime = 0

    End Sub
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click

        With pclsDataExtractExportTemptSetup

            ' True is passed for save operations; the delete handler passes False.
            If pclsDataExtractExportTemptSetupCommon.gf_ValidateUserSecurities(True) = True Then

                ' Validation reports problems through objError. A False result skips the save and
                ' keeps the user's input on screen.
                If .gf_Validate(objError, txtCode, txtDescription, sFinCode, cboDataSource, cboDataFormat, cboPrimary, cboSecondary, txtNumber, cboSegmentType, cboSegmentListing, cboSegment, cboBudgetPlan, cboBudgetJrActual1, cboBudgetJrActual2, cboCFMethod, dgvNTFS) = True Then

                    If .gf_SaveRecord(sFinCode, txtCode, txtDescription, cboDataSource, cboDataFormat, cboPrimary, cboSecondary, txtNumber, chkCurrentYrDataOnly, chkYearLeft, cboSegmentType, cboSegmentListing, Me.Name, cboSegment, cboBudgetPlan, cboBudgetJrActual1, cboBudgetJrActual2, cboCFMethod, chkPrimaryIntercoCF1, chkPrimaryIntercoCF2, chkPrimaryIntercoCF3, chkPrimaryIntercoCF4, chkPrimaryIntercoCF5, chkPrimaryIntercoCF6, chkPrimaryIntercoCF7, chkPrimaryIntercoCF8, chkPrimaryIntercoCF9, dgvNTFS, chkInterCoExcludeGrpJr, chkChangePLDivtoRE, chkExcludeAutoReversal) = True Then
                        ' A successful save resets the form for a fresh entry. sFinCode becomes
                        ' empty, so the next save is treated as a new record.
                        bIsLoadForm = True

                        .gf_ClearForm(Me)
                        .gf_IntializeForm(dgvSummary, cboDataSource, cboPrimary, cboSecondary, cboSegmentType, cboSegment, cboBudgetPlan, cboBudgetJrActual1, cboBudgetJrActual2, cboCFMethod, dgvNTFS)
                        sFinCode = ""
                        iDeleteDirty = 0
                        clearForm()
                        txtCode.Focus()

                        bIsLoadForm = False
                        mblnDirty = clsData.Modified.NotDirty
                    End If
                End If
            End If
        End With
    End Sub
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        With pclsDataExtractExportTemptSetup

            If pclsDataExtractExportTemptSetupCommon.gf_ValidateUserSecurities(True) = True Then

                If .gf_Validate(objError, txtCode, txtDescription, sFinCode, cboDataSource, cboDataFormat, cboPrimary, cboSecondary, txtNumber, cboSegmentType, cboSegmentListing, cboSegment, cboBudgetPlan, cboBudgetJrActual1, cboBudgetJrActual2, cboCFMethod, dgvNTFS) = True Then

                    If .gf_SaveRecord(sFinCode, txtCode, txtDescription, cboDataSource, cboDataFormat, cboPrimary, cboSecondary, txtNumber, chkCurrentYrDataOnly, chkYearLeft, cboSegmentType, cboSegmentListing, Me.Name, cboSegment, cboBudgetPlan, cboBudgetJrActual1, cboBudgetJrActual2, cboCFMethod, chkPrimaryIntercoCF1, chkPrimaryIntercoCF2, chkPrimaryIntercoCF3, chkPrimaryIntercoCF4, chkPrimaryIntercoCF5, chkPrimaryIntercoCF6, chkPrimaryIntercoCF7, chkPrimaryIntercoCF8, chkPrimaryIntercoCF9, dgvNTFS, chkInterCoExcludeGrpJr, chkChangePLDivtoRE, chkExcludeAutoReversal) = True Then
                        ' The flag is cleared before Close, so the form no longer reports unsaved
                        ' changes as it closes.
                        mblnDirty = clsData.Modified.NotDirty

                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click

        With pclsDataExtractExportTemptSetup

            If pclsDataExtractExportTemptSetupCommon.gf_ValidateUserSecurities(False) = True Then

                ' gf_DeleteValidation checks the current key first. The confirmation then receives
                ' iDeleteDirty, which is 0 for an unsaved record and 1 for an opened one.
                If .gf_DeleteValidation(sFinCode) = True Then
                    If clsData.gf_DeleteInfo(iDeleteDirty, False) = Windows.Forms.DialogResult.Yes Then

                        If .gf_DeleteRecord(sFinCode, True, Me.Name) = True Then

                            bIsLoadForm = True
                            .gf_ClearForm(Me)
                            .gf_IntializeForm(dgvSummary, cboDataSource, cboPrimary, cboSecondary, cboSegmentType, cboSegment, cboBudgetPlan, cboBudgetJrActual1, cboBudgetJrActual2, cboCFMethod, dgvNTFS)

                            sFinCode = ""
                            clearForm()
                            bIsLoadForm = False
                        Else
                            ' A failed delete leaves the form, the flags and the selected tab
                            ' untouched.
                            Exit Sub
                        End If

                        iDeleteDirty = 0
                        mblnDirty = clsData.Modified.NotDirty
                        ' After a delete the user is returned to the summary list, since the
                        ' detail tab is now blank.
                        tabInfomation.SelectTab("tabpSummary")
                    End If
                End If
            End If
        End With
    End Sub
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click

        With pclsDataExtractExportTemptSetup

            ' A Yes from gf_NavigateRecord saves the current record before moving. Any other
            ' answer discards the edits and moves without saving.
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then

                If pclsDataExtractExportTemptSetupCommon.gf_ValidateUserSecurities(True) = True Then

                    If .gf_Validate(objError, txtCode, txtDescription, sFinCode, cboDataSource, cboDataFormat, cboPrimary, cboSecondary, txtNumber, cboSegmentType, cboSegmentListing, cboSegment, cboBudgetPlan, cboBudgetJrActual1, cboBudgetJrActual2, cboCFMethod, dgvNTFS) = True Then

                        If .gf_SaveRecord(sFinCode, txtCode, txtDescription, cboDataSource, cboDataFormat, cboPrimary, cboSecondary, txtNumber, chkCurrentYrDataOnly, chkYearLeft, cboSegmentType, cboSegmentListing, Me.Name, cboSegment, cboBudgetPlan, cboBudgetJrActual1, cboBudgetJrActual2, cboCFMethod, chkPrimaryIntercoCF1, chkPrimaryIntercoCF2, chkPrimaryIntercoCF3, chkPrimaryIntercoCF4, chkPrimaryIntercoCF5, chkPrimaryIntercoCF6, chkPrimaryIntercoCF7, chkPrimaryIntercoCF8, chkPrimaryIntercoCF9, dgvNTFS, chkInterCoExcludeGrpJr, chkChangePLDivtoRE, chkExcludeAutoReversal) = True Then
                            bIsLoadForm = True

                            .gf_ClearForm(Me)
                            .gf_IntializeForm(dgvSummary, cboDataSource, cboPrimary, cboSecondary, cboSegmentType, cboSegment, cboBudgetPlan, cboBudgetJrActual1, cboBudgetJrActual2, cboCFMethod, dgvNTFS)
                            sFinCode = ""
                            clearForm()
                            bIsLoadForm = False

                            ' Navigation happens only after a successful save. A failed security
                            ' check, validation or save keeps the user on the current record.
                            NavigateDown()
                        End If
                    End If
                End If
            Else
                ' This branch clears the controls but does not rebuild the lookups or reset
                ' sFinCode before moving down.
                bIsLoadForm = True
                clearForm()
                bIsLoadForm = False
                NavigateDown()
            End If
        End With

    End Sub

End Class
