' Event handlers for the cash flow statement entry form. Load initialises the lookups and grids
' through pclsCashFlowStatement, and the grids stay disabled until a group or entity is chosen.
' The lookups cascade: the main category fills the sub category, and the cash flow header fills
' the transaction description. Picking a period together with a sub category clears the form and
' reloads its totals. Group and entity exclude each other. Edits in the movement grid recompute
' the totals, the reconciliation and the forex impact. Most selection changes set mblnDirty to
' Modified.Yes.
Option Explicit On
Imports FMergeBusiness

Partial Public Class Trx_CashFlowStatement
    Inherits bsForm

#Region "Form Events"

    ''' <summary>
    ''' ClickTime is set back to 1 only after the form has fully closed.
    ''' </summary>
    Private Sub Trx_CashFlowStatement_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ClickTime = 1
    End Sub
    ''' <summary>
    ''' FormClosing runs before FormClosed, so the first input tab is reselected before ClickTime is
    ''' reset.
    ''' </summary>
    Private Sub Trx_CashFlowStatement_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        tabCashFlowInput.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' bIsLoadForm is true only while the form is initialised, and it is cleared on both the normal
    ''' and error paths so it never stays set after Load.
    ''' </summary>
    Private Sub Trx_CashFlowStatement_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            bIsLoadForm = True
            With pclsCashFlowStatement
                ' Maximum input lengths are applied from the "Trx_CashFlow_Main" settings before
                ' any lookup is bound.
                .gf_SetMaxlength(Me, "Trx_CashFlow_Main", Nothing)
                .gf_IntializeForm(dgvSummary, cboPeriod, cboGroup, cboEntity, cboMainCat, dgvCashFlowMovement, dgvTransferInOut, dgvNonCashIncome, cboCashFlowHeader, lblPeriod, dgvMIAcqDisp)
            End With

            ' sFinCode is blanked before ClearForm, so the cleared form starts with no financial
            ' code.
            sFinCode = ""
            ClearForm()

            ' CInt("0") gives 0, which resets the dirty flag after initialisation, since the
            ' TextChanged handlers below set it to Yes whenever a lookup's text changes.
            mblnDirty = CInt("0")
            cboSubCat.Enabled = False
            cboTransactionDesc.Enabled = False
            cboPeriod.Focus()
            ' The four grids stay disabled until cboGroup_TextChanged or cboEntity_TextChanged
            ' enables them.
            Me.dgvCashFlowMovement.Enabled = False
            Me.dgvTransferInOut.Enabled = False
            Me.dgvNonCashIncome.Enabled = False
            Me.dgvMIAcqDisp.Enabled = False
            ' This overrides the line that disabled the transaction description, enabling it again
            ' when initialisation left a cash flow header selected.
            cboTransactionDesc.Enabled = (cboCashFlowHeader.Text.Trim <> "")
            bIsLoadForm = False
        Catch EX As Exception
            bIsLoadForm = False
            gclsError.gf_ErrorHandler(EX, True)
        End Try
    End Sub
    Private Sub Trx_CashFlowStatement_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim lblnValid As Boolean

        ' The view permission is checked after Load, so the form is fully initialised and then
        ' closed at once if the user group may not view it.
        lblnValid = clsData.gf_ValidateAllowViewForm("CashFlowTrans", clsData.UserGroupId, False)
        If lblnValid = False Then Me.Close()

    End Sub
#End Region

#Region "Methods"
#Region "Control Events"
    ''' <summary>
    ''' Columns are chosen by pgTransactionCashFlowYearType. "Year" hides the period and year codes,
    ''' "Quarter" relabels Fin_Quater_Code, and any other value gets the period layout. Each column
    ''' name must exist in the bound lookup data.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsCashFlowStatement.pgTransactionCashFlowYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsCashFlowStatement.pgTransactionCashFlowYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105
            End If
        End With
    End Sub

    Private Sub cboPeriod_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        mdiMain.ErrorProvider.Clear()
        ' An empty Fin_Period_Code means no lookup row matched. The error is shown and focus
        ' returned, but e.Cancel is not set, so leaving the control is not blocked.
        If cboPeriod.Text("Fin_Period_Code") = "" Then
            mdiMain.ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("PeriodNotFound"))
            cboPeriod.Focus()
        End If
    End Sub

    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With

    End Sub
    Private Sub cboGroup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        ' String comparison makes any non-empty text greater than "", whitespace included. With "
        ' ", the entity is cleared, yet the trimmed check below treats the group as empty and
        ' enables the entity.
        If Me.cboGroup.Text > "" Then
            ' Clearing the entity fires cboEntity_TextChanged, which re-enables the group and
            ' disables the grids. The branch below then runs afterwards and sets the final state
            ' for a filled group.
            Me.cboEntity.Text = ""
        End If
        If Me.cboGroup.Text.Trim = "" Then
            Me.cboEntity.Enabled = True
            Me.dgvCashFlowMovement.Enabled = False
            Me.dgvTransferInOut.Enabled = False
            Me.dgvNonCashIncome.Enabled = False
            Me.dgvMIAcqDisp.Enabled = False
        Else
            Me.cboEntity.Enabled = False
            Me.dgvCashFlowMovement.Enabled = True
            Me.dgvTransferInOut.Enabled = True
            Me.dgvNonCashIncome.Enabled = True
            Me.dgvMIAcqDisp.Enabled = True
        End If
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
    End Sub
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With


    End Sub
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' Mirror of cboGroup_TextChanged. Setting the group text here fires that handler, and this
        ' handler's own branch then decides the final enabled state.
        If Me.cboEntity.Text > "" Then
            Me.cboGroup.Text = ""
        End If
        If Me.cboEntity.Text.Trim = "" Then
            Me.cboGroup.Enabled = True
            Me.dgvCashFlowMovement.Enabled = False
            Me.dgvTransferInOut.Enabled = False
            Me.dgvNonCashIncome.Enabled = False
            Me.dgvMIAcqDisp.Enabled = False
        Else
            Me.cboGroup.Enabled = False
            Me.dgvCashFlowMovement.Enabled = True
            Me.dgvTransferInOut.Enabled = True
            Me.dgvNonCashIncome.Enabled = True
            Me.dgvMIAcqDisp.Enabled = True
        End If
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
    End Sub
    Private Sub cboMainCat_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMainCat.DataCompleteBinding
        With cboMainCat.frmLookUpDGV.dgvLookUp
            .Columns("Fin_MainCategoryCode").Visible = False
            .Columns("MainCategoryCode").HeaderText = "Code"
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With

    End Sub
    Private Sub cboMainCat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMainCat.TextChanged
        ' Blanking the sub category fires cboSubCat_TextChanged. With an empty sub category, that
        ' handler skips the reload and only marks the form dirty.
        Me.cboSubCat.Text = ""
        ' The sub category list is rebuilt for the current main category before the sub category
        ' is enabled or disabled.
        pclsCashFlowStatement.gf_SubCat(cboMainCat, cboSubCat)
        If cboMainCat.Text.Trim = "" Then
            Me.cboSubCat.Enabled = False
        Else
            Me.cboSubCat.Enabled = True
        End If
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
    End Sub
    Private Sub cboMainCat_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboMainCat.Validating
        mdiMain.ErrorProvider.Clear()
        If cboMainCat.Text("Fin_MainCategoryCode") = "" Then
            mdiMain.ErrorProvider.SetError(cboMainCat, clsError.resourcesError.GetString("MainCategoryNotFound"))
            cboMainCat.Focus()
        End If
        ' Rerunning the TextChanged logic on every validation clears and reloads the sub category,
        ' even when the main category did not change.
        cboMainCat_TextChanged(sender, e)
    End Sub

    Private Sub cboSubCat_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSubCat.DataCompleteBinding
        With cboSubCat.frmLookUpDGV.dgvLookUp
            .Columns("Fin_SubCategoryCode").Visible = False
            .Columns("SubCategoryCode").HeaderText = "Code"
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105

        End With

    End Sub

    Private Sub cboSubCat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSubCat.TextChanged

        ' The form reloads only when both a period and a sub category are present. And evaluates
        ' both sides, which does no harm here.
        If cboPeriod.Text.Trim <> "" And cboSubCat.Text.Trim <> "" Then
            ' The form is cleared first so no figures from the earlier selection mix with the
            ' retrieved reconciliation totals. The header list is then loaded for the new sub
            ' category.
            ClearForm()
            RetrieveRecontotal()
            pclsCashFlowStatement.gf_TransHeader(cboCashFlowHeader, cboTransactionDesc, cboSubCat)
        End If

        mblnDirty = FMergeBusiness.clsData.Modified.Yes
    End Sub
    Private Sub cboSubCat_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboSubCat.Validating
        mdiMain.ErrorProvider.Clear()
        If cboSubCat.Text("Fin_SubCategoryCode") = "" Then
            mdiMain.ErrorProvider.SetError(cboSubCat, clsError.resourcesError.GetString("SubCategoryNotFound"))
            cboSubCat.Focus()
        End If
    End Sub

    Private Sub cboCashFlowHeader_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboCashFlowHeader.DataCompleteBinding
        With cboCashFlowHeader.frmLookUpDGV.dgvLookUp

            .Columns("Fin_HeaderCode").Visible = False
            .Columns("HeaderCode").Visible = False
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105

        End With

    End Sub
    Private Sub cboTransactionDesc_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTransactionDesc.DataCompleteBinding
        With cboTransactionDesc.frmLookUpDGV.dgvLookUp

            .Columns("Fin_TransactionHeaderCode").Visible = False
            .Columns("TransactionHeaderCode").Visible = False
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105

        End With

    End Sub
    Private Sub cboCashFlowHeader_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCashFlowHeader.TextChanged
        Me.cboTransactionDesc.Text = ""
        ' gf_TransHeader also receives cboSubCat, so the transaction description list depends on
        ' both the header and the sub category.
        pclsCashFlowStatement.gf_TransHeader(cboCashFlowHeader, cboTransactionDesc, cboSubCat)
        If cboCashFlowHeader.Text.Trim = "" Then
            Me.cboTransactionDesc.Enabled = False
        Else
            Me.cboTransactionDesc.Enabled = True
        End If
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
    End Sub
    Private Sub cboCashFlowHeader_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboCashFlowHeader.Validating
        mdiMain.ErrorProvider.Clear()
        ' As with the other lookups, the error is only flagged and validation is not cancelled.
        If cboCashFlowHeader.Text("Fin_HeaderCode") = "" Then
            mdiMain.ErrorProvider.SetError(cboCashFlowHeader, clsError.resourcesError.GetString("CashFlowNotFound"))
            cboCashFlowHeader.Focus()
        End If
    End Sub


    Private Sub dgvCashFlowMovement_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvCashFlowMovement.CellBeginEdit
        If dgvCashFlowMovement.SelectedCells.Count > 0 Then
            ' The lookup column is set up for the selected column, keyed by the Tag of the current
            ' row's first cell. With no selected cell, the edit is cancelled.
            pclsCashFlowStatement.gf_MovementDatagridLookupColumn(cboSubCat, dgvCashFlowMovement, dgvCashFlowMovement.SelectedCells(0).ColumnIndex, dgvCashFlowMovement.CurrentRow.Cells(0).Tag)

            ' Column 2 holds the amount that CellEndEdit formats, and its value from before the
            ' edit is kept in numPrevious.
            If e.ColumnIndex = 2 Then
                numPrevious = FMergeBusiness.clsExtended.IsDBNumberNull((dgvCashFlowMovement.Rows(e.RowIndex).Cells(e.ColumnIndex).Value))
            End If
        Else
            e.Cancel = True 'Not Selected
        End If
    End Sub

    Private Sub dgvCashFlowMovement_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCashFlowMovement.CellEndEdit

        With dgvCashFlowMovement
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                ' Recalculation runs only when bCellIsChange is set. It is then cleared, so the
                ' extra call from CellLeave does not recompute a second time.
                If bCellIsChange = True Then

                    ' The amount of the selected cell's row is reformatted, which may differ from
                    ' e.RowIndex when leaving a cell.
                    .Item(2, .SelectedCells(0).RowIndex).Value = clsExtended.FormatNumber(.Item(2, .SelectedCells(0).RowIndex).Value, False)

                    ' The grid total goes into txtCashFlowTotal first, because
                    ' gf_ComputeReconciliationObj takes that text box as input for the
                    ' reconciliation movement. The forex impact and the overall reconciliation are
                    ' computed after it.
                    pclsCashFlowStatement.gf_TotalDebitCredit(dgvCashFlowMovement, txtCashFlowTotal)
                    pclsCashFlowStatement.gf_ComputeReconciliationObj(txtCashFlowTotal, txtReconciliationMovement)
                    pf_RetreiveDataImpactOnForex()
                    ComputeReconcilation()
                    bCellIsChange = False
                End If
            End If
        End With
    End Sub

    Private Sub dgvCashFlowMovement_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCashFlowMovement.CellLeave
        ' Leaving a cell runs the same end-of-edit logic, so totals refresh even if CellEndEdit
        ' did not fire. The bCellIsChange guard stops it from doing duplicate work.
        dgvCashFlowMovement_CellEndEdit(sender, e)
    End Sub

#End Region

#End Region

End Class
