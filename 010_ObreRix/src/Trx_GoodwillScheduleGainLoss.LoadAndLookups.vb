' Sets up the goodwill disposal gain/loss form and keeps its lookups and grids in step as the user
' fills it in. On load, pclsTrxGoodwillScheduleMain applies field lengths and initialises the
' summary grid and ten lookups, then the transaction type is preselected and the entry grids are
' disabled. Choosing an entity reloads both shareholding lookups and clears the current one.
' Entering a shareholding re-enables the grids. All eight account lookups share one
' column-formatting routine, and the write-off, reserve and other-goodwill accounts each gate a
' dependent OCI sub-category lookup.
Imports FMergeBusiness.clsData

Partial Public Class Trx_GoodwillScheduleGainLoss
    Inherits DrateTix.bsForm

    'To count the no of click on the new button

    Private Sub Trx_GoodwillScheduleGainLoss_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Puts the click counter back to 1 when the form closes, so counting restarts from 1.
        iClickTime = 1
    End Sub

    Private Sub Trx_GoodwillScheduleGainLoss_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With pclsTrxGoodwillScheduleMain
            ' Field lengths are taken from the "Trx_GoodwillScheduleMain" name passed here rather
            ' than from this form's own name.
            .gf_SetMaxlength(Me, "Trx_GoodwillScheduleMain")

            ' The summary grid and the ten lookups are initialised in one call, so each lookup
            ' here gets its data source from the main schedule class.
            .gf_IntializeGainLossForm(dgvSummary, _
                               cboEntity, _
                               cboType, _
                               cboWriteOff, _
                               cboReserve, _
                               cboOtherGoodwill, _
                               cboPiecemealGoodwill, _
                               cboInvestmentAssociates, _
                               cboMI_PL, _
                               cboPMDispInvestmentSubsi, _
                               cboRemainRemeasureGainLoss)
            ' Runs Datatable on the same class once the controls above have been initialised.
            .Datatable()
        End With
        ' Preselects the transaction type by matching the ExtraDescription column against the
        ' disposal gain/loss text.
        cboType.ReturnID("Subsidiary-Gain/Loss on Disposal", "ExtraDescription")

        ' The entry grids stay disabled until an entity and a shareholding are chosen;
        ' cboPerentageShareHolding_TextChanged re-enables them.
        dgTB1.Enabled = False
        dgTB2.Enabled = False
        dgResult1.Enabled = False

        ' The copy button is hidden on this form.
        tlbBsForm.ShowCopyButton = False

        'Code added to populate the current date to the UI while adding a new record

        pclsJournal.gf_RetrieveRecord(dtpDate)


        'Flag to avoid the saving of the record once the validation of the value is fired
        blnFormLoad = False
    End Sub

    ''' <summary>
    ''' The access check runs in Shown, after Load has finished, and the form closes itself when the
    ''' user group may not view goodwill forms.
    ''' </summary>
    Private Sub Trx_GoodwillScheduleGainLoss_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        'Check whether allow view
        Dim blnAllowAccess As Boolean
        blnAllowAccess = gf_ValidateAllowViewForm("GoodwillGrp", UserGroupId, False)
        If blnAllowAccess = False Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Hides the key columns of the entity lookup and relabels Description as "Subsidiary".
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' Trim means text made only of spaces counts as no entity.
        If cboEntity.Text.Trim() <> "" Then
            ' Both the current and original shareholding lookups are filled for the selected
            ' entity's Fin_Entity_Main_Code.
            pclsWAcquisitionGoodwill.gf_IntializeForm(cboPerentageShareHolding, cboEntity.Text("Fin_Entity_Main_Code"))
            pclsWAcquisitionGoodwill.gf_IntializeForm(cboOriPerentageShareHolding, cboEntity.Text("Fin_Entity_Main_Code"))
            cboPerentageShareHolding.Enabled = True
            cboOriPerentageShareHolding.Enabled = True
        Else
            cboPerentageShareHolding.Enabled = False
        End If
        ' On any entity change, the grids are disabled and the shareholding text is cleared, so a
        ' shareholding must be picked again for the new entity.
        dgTB1.Enabled = False
        dgTB2.Enabled = False
        dgResult1.Enabled = False
        cboPerentageShareHolding.Text = ""
        ' Marks the form dirty after the entity change.
        mblnDirty = Modified.Dirty
    End Sub

    Private Sub cboType_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboType.TextChanged
        ' Every change of transaction type refreshes the form through gf_refreshFrom.
        gf_refreshFrom()
    End Sub

    Private Sub cboType_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboType.Validated
        ' After the type is validated, the current goodwill code and delete flag are zeroed, the
        ' form is marked not dirty and errors are cleared.
        sFinGoodwillCode = 0
        iDeleteDirty = 0
        mblnDirty = Modified.Not_Dirty
        fMdiForm.ErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Hides the Code and ParameterType columns and shows ExtraDescription under the "Transaction"
    ''' header.
    ''' </summary>
    Private Sub cboType_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboType.DataCompleteBinding
        With cboType.frmLookUpDGV.dgvLookUp
            .Columns("Code").Visible = False
            .Columns("ParameterType").Visible = False
            .Columns("ExtraDescription").HeaderText = "Transaction"
            .Columns("ExtraDescription").Width = 105
        End With
    End Sub

    Private Sub cboPiecemealGoodwill_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPiecemealGoodwill.DataCompleteBinding
        Call obJ_cboAccount_DataCompleteBinding(cboPiecemealGoodwill)
    End Sub

    Private Sub cboPMDispInvestmentSubsi_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPMDispInvestmentSubsi.DataCompleteBinding
        Call obJ_cboAccount_DataCompleteBinding(cboPMDispInvestmentSubsi)
    End Sub

    ''' <summary>
    ''' Shared by all eight account lookups: it hides the Fin_COA_Code and RowNo columns and shows
    ''' COA_Code as "Account Code", 105 wide.
    ''' </summary>
    Private Sub obJ_cboAccount_DataCompleteBinding(ByRef objLookUP As DrateTix.FMerge_LookUp)
        With objLookUP.frmLookUpDGV.dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Account Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub

    Private Sub cboPerentageShareHolding_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPerentageShareHolding.TextChanged
        ' Unlike the entity check, this test is not trimmed, so text made only of spaces still
        ' enables the grids.
        If cboPerentageShareHolding.Text = "" Then
            dgTB1.Enabled = False
            dgTB2.Enabled = False
            dgResult1.Enabled = False
        Else
            dgTB1.Enabled = True
            dgTB2.Enabled = True
            dgResult1.Enabled = True
        End If
        ' Marks the form dirty and clears errors after a shareholding change.
        mblnDirty = Modified.Dirty
        fMdiForm.ErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' One handler serves three OCI sub-category lookups. The sender is cast to FMerge_LookUpDGV,
    ''' so CType throws if the handler is wired to any other control type.
    ''' </summary>
    Private Sub cboOCISubCat_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboOtherGoodwillOCISub.DataCompleteBinding, cboReserveOCISub.DataCompleteBinding, cboWriteOffOCISub.DataCompleteBinding
        Dim cbo As DrateTix.FMerge_LookUpDGV = CType(sender, DrateTix.FMerge_LookUpDGV)

        With cbo.dgvLookUp
            .Columns("Fin_OtherSubCategoryCode").Visible = False
            .Columns("OtherSubCategoryCode").HeaderText = "Code"
            .Columns("OtherSubCategoryCode").Width = 105

            ' Hides the category keys and labels MainCategory for display.
            .Columns("Fin_OtherCategoryCode").Visible = False
            .Columns("MainCategory").HeaderText = "Main Category"
        End With
    End Sub


    Private Sub cboWriteOff_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboWriteOff.DataCompleteBinding
        Call obJ_cboAccount_DataCompleteBinding(cboWriteOff)
    End Sub

    Private Sub cboWriteOff_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboWriteOff.TextChanged
        ' A non-empty write-off account clears its OCI sub-category before reloading it from that
        ' account, so a sub-category chosen under the previous account is not kept. An empty
        ' account clears the sub-category and disables it.
        If cboWriteOff.Text.Trim <> "" Then

            With cboWriteOffOCISub
                .Text = ""
                .Enabled = True
            End With

            pclsWDisposalGainLoss.gf_InitializeOCISubCat(cboWriteOffOCISub, cboWriteOff)

        Else
            With cboWriteOffOCISub
                .Text = ""
                .Enabled = False
            End With
        End If

    End Sub

    Private Sub cboReserve_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboReserve.DataCompleteBinding
        Call obJ_cboAccount_DataCompleteBinding(cboReserve)
    End Sub

    Private Sub cboReserve_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboReserve.TextChanged
        ' Same pattern as the write-off account: the reserve OCI sub-category is cleared, then
        ' enabled and reloaded only when a reserve account is present.
        If cboReserve.Text.Trim <> "" Then
            With cboReserveOCISub
                .Text = ""
                .Enabled = True
            End With


            pclsWDisposalGainLoss.gf_InitializeOCISubCat(cboReserveOCISub, cboReserve)
        Else
            With cboReserveOCISub
                .Text = ""
                .Enabled = False
            End With
        End If
    End Sub

    Private Sub cboOtherGoodwill_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboOtherGoodwill.DataCompleteBinding
        Call obJ_cboAccount_DataCompleteBinding(cboOtherGoodwill)
    End Sub

    Private Sub cboOtherGoodwill_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOtherGoodwill.TextChanged
        ' Same pattern for other goodwill: its OCI sub-category is always cleared first, then
        ' enabled and reloaded from the account only when the account text is not blank.
        If cboOtherGoodwill.Text.Trim <> "" Then
            With cboOtherGoodwillOCISub
                .Text = ""
                .Enabled = True
            End With

            pclsWDisposalGainLoss.gf_InitializeOCISubCat(cboOtherGoodwillOCISub, cboOtherGoodwill)
        Else
            With cboOtherGoodwillOCISub
                .Text = ""
                .Enabled = False
            End With

        End If
    End Sub

    Private Sub cboInvestmentAssociates_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvestmentAssociates.DataCompleteBinding
        Call obJ_cboAccount_DataCompleteBinding(cboInvestmentAssociates)
    End Sub

    Private Sub cboMI_PL_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMI_PL.DataCompleteBinding
        Call obJ_cboAccount_DataCompleteBinding(cboMI_PL)
    End Sub

    ''' <summary>
    ''' Uses the shared account formatting for the remaining remeasurement gain/loss account.
    ''' </summary>
    Private Sub cboRemainRemeasureGainLoss_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboRemainRemeasureGainLoss.DataCompleteBinding
        Call obJ_cboAccount_DataCompleteBinding(cboRemainRemeasureGainLoss)
    End Sub
End Class
