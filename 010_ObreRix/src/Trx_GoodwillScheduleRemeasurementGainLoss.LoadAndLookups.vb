' Sets up a goodwill remeasurement gain/loss form when it loads, closes it once shown if the user
' group may not view it, and keeps dependent controls in step as lookups change. Load passes the
' account lookups and summary grid to pclsTrxGoodwillScheduleMain, disables the three grids and
' loads the journal header date. Entity text feeds the shareholding lookup, a shareholding enables
' dgTB1 only, and three account lookups each reset their OCI sub-category lookup. Several handlers
' update mblnDirty and clear the shared ErrorProvider.
Imports FMergeBusiness

Partial Public Class Trx_GoodwillScheduleRemeasurementGainLoss
    Inherits DrateTix.bsForm

#Region "VariableDeclaration"

    'Control Variables
#End Region

    Private Sub Trx_GoodwillScheduleRemeasurementGainLoss_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing the form sets iClickTime back to 1, whatever its value was.
        iClickTime = 1
    End Sub

    ''' <summary>
    ''' Order matters here: the shared class sets lengths and fills the lookups before cboType and
    ''' the grids are touched, and blnFormLoad is cleared only at the very end.
    ''' </summary>
    Private Sub Trx_GoodwillScheduleRemeasurementGainLoss_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        With pclsTrxGoodwillScheduleMain
            .gf_SetMaxlength(Me, "Trx_GoodwillScheduleMain", Nothing)
            .gf_IntializeRemeasurementGainLossForm(dgvSummary, cboEntity, cboType, cboWriteOff, cboReserve, cboOtherGoodwill, cboMI_PL, cboOtherIncome, cboAccImpairment, cboInvestmentAssociates, _
                                         cboFairValueGainLoss, cboShareOfResult, cboInvComp, cboOCIAccCode, cboInvestmentSubsidiary, cboShareOfTax, cboOthOtherIncome, cboOthInvestmentAssociates, cboOthInvestmentSubsidiary)
            .Datatable()
        End With

        cboType.ReturnID("W_ReMeasurementGainLossPreSubsi", "Code")

        ' All three grids start disabled; dgTB1 is enabled later only by
        ' cboPerentageShareHolding_TextChanged once a shareholding is chosen.
        dgTB1.Enabled = False
        dgResult1.Enabled = False
        dgResult2.Enabled = False
        tlbBsForm.ShowCopyButton = False

        'Initialise Journal Entry Header
        pclsJournal.gf_RetrieveRecord(dtpDate)

        ' Cleared only after every initialization step above has run, so it stays set for the
        ' whole load.
        blnFormLoad = False

    End Sub

    Private Sub Trx_GoodwillScheduleRemeasurementGainLoss_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The check runs after the form is visible; if it returns False the form closes at once.
        If clsData.gf_ValidateAllowViewForm("GoodwillGrp", clsData.UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub

#Region "LookupCodeEventChange"
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        ' Hides the key columns so the lookup shows the entity description, labelled Subsidiary.
        With cboEntity.frmLookUpDGV.dgvLookup
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        If cboEntity.Text.Trim <> "" Then
            ' Refills the shareholding choices for the selected entity, reading its
            ' Fin_Entity_Main_Code through the control's Text; text that is only spaces counts as
            ' empty because of Trim.
            pclsWAcquisitionGoodwill.gf_IntializeForm(cboPerentageShareHolding, cboEntity.Text("Fin_Entity_Main_Code"))
            cboPerentageShareHolding.Enabled = True
        Else
            cboPerentageShareHolding.Enabled = False
        End If
        ' Any entity change disables all grids, even when a new entity is chosen.
        dgTB1.Enabled = False
        dgResult1.Enabled = False
        dgResult2.Enabled = False


        ' Clearing the shareholding raises its own TextChanged when it held a value, which
        ' disables the grids again and clears errors.
        cboPerentageShareHolding.Text = ""
        mblnDirty = clsData.Modified.Modified
    End Sub
#End Region

    Private Sub cboType_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboType.TextChanged
        gf_refreshFrom()
    End Sub

    ''' <summary>
    ''' Leaving cboType resets sFinGoodwillCode and iDeleteDirty to 0 and marks the form unmodified,
    ''' so a newly chosen type starts from a clean state.
    ''' </summary>
    Private Sub cboType_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboType.Validated
        sFinGoodwillCode = 0
        iDeleteDirty = 0
        mblnDirty = clsData.Modified.NotModified
        fMdiForm.ErrorProvider.Clear()

    End Sub

#Region "LookupCodeEventChange"
    Private Sub cboType_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboType.DataCompleteBinding
        With cboType.frmLookUpDGV.dgvLookup
            .Columns("Code").Visible = False
            .Columns("ParameterType").Visible = False
            .Columns("ExtraDescription").HeaderText = "Transaction"
            .Columns("ExtraDescription").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' One handler serves fifteen account lookups; each sender is cast to FMerge_LookUpDGV, so only
    ''' controls of that type can be wired here.
    ''' </summary>
    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboOtherGoodwill.DataCompleteBinding, cboReserve.DataCompleteBinding, cboWriteOff.DataCompleteBinding, cboMI_PL.DataCompleteBinding, cboShareOfResult.DataCompleteBinding, cboFairValueGainLoss.DataCompleteBinding, cboInvestmentAssociates.DataCompleteBinding, cboOtherIncome.DataCompleteBinding, cboAccImpairment.DataCompleteBinding, cboOCIAccCode.DataCompleteBinding, cboInvestmentSubsidiary.DataCompleteBinding, cboShareOfTax.DataCompleteBinding, cboOthInvestmentSubsidiary.DataCompleteBinding, cboOthInvestmentAssociates.DataCompleteBinding, cboOthOtherIncome.DataCompleteBinding
        With CType(sender, DrateTix.FMerge_LookUpDGV).dgvLookup
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Account Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub

#End Region

    Private Sub cboPerentageShareHolding_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPerentageShareHolding.TextChanged

        ' Whether or not a shareholding is set, dgResult1 and dgResult2 stay disabled; only dgTB1
        ' follows the shareholding.
        If cboPerentageShareHolding.Text = "" Then
            dgTB1.Enabled = False
            dgResult1.Enabled = False
            dgResult2.Enabled = False
        Else
            dgTB1.Enabled = True
            dgResult1.Enabled = False
            dgResult2.Enabled = False
        End If
        mblnDirty = clsData.Modified.Modified
        fMdiForm.ErrorProvider.Clear()

    End Sub

#Region "LookupCodeEventChange"
    ''' <summary>
    ''' Shared by the three OCI sub-category lookups that belong to the write-off, reserve and other
    ''' goodwill accounts.
    ''' </summary>
    Private Sub cboOCISubCat_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboOtherGoodwillOCISub.DataCompleteBinding, cboReserveOCISub.DataCompleteBinding, cboWriteOffOCISub.DataCompleteBinding
        With CType(sender, DrateTix.FMerge_LookUpDGV).dgvLookup
            .Columns("Fin_OtherSubCategoryCode").Visible = False
            .Columns("OtherSubCategoryCode").HeaderText = "Code"
            .Columns("OtherSubCategoryCode").Width = 105
            .Columns("Fin_OtherCategoryCode").Visible = False
            .Columns("MainCategory").HeaderText = "Main Category"
        End With
    End Sub

    Private Sub cboWriteOff_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboWriteOff.TextChanged

        ' The sub-category is cleared in both branches, so a choice made under the previous
        ' account never carries over; a blank account also disables it.
        If cboWriteOff.Text.Trim <> "" Then
            cboWriteOffOCISub.Text = ""
            cboWriteOffOCISub.Enabled = True
            pclsWDisposalGainLoss.gf_InitializeOCISubCat(cboWriteOffOCISub, cboWriteOff)
        Else
            cboWriteOffOCISub.Text = ""
            cboWriteOffOCISub.Enabled = False
        End If
    End Sub

    Private Sub cboReserve_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboReserve.TextChanged

        ' Same pattern as the write-off account: the reserve sub-category is cleared and refilled
        ' for the new account, or disabled when the account is blank.
        If cboReserve.Text.Trim <> "" Then
            cboReserveOCISub.Text = ""
            cboReserveOCISub.Enabled = True
            pclsWDisposalGainLoss.gf_InitializeOCISubCat(cboReserveOCISub, cboReserve)
        Else
            cboReserveOCISub.Text = ""
            cboReserveOCISub.Enabled = False
        End If
    End Sub

    Private Sub cboOtherGoodwill_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOtherGoodwill.TextChanged

        ' Same pattern for the other goodwill account and its sub-category lookup.
        If cboOtherGoodwill.Text.Trim <> "" Then
            cboOtherGoodwillOCISub.Text = ""
            cboOtherGoodwillOCISub.Enabled = True
            pclsWDisposalGainLoss.gf_InitializeOCISubCat(cboOtherGoodwillOCISub, cboOtherGoodwill)
        Else
            cboOtherGoodwillOCISub.Text = ""
            cboOtherGoodwillOCISub.Enabled = False
        End If
    End Sub
#End Region

#Region "LookupCodeEventChange"
    Private Sub cboInvComp_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvComp.DataCompleteBinding
        ' Hides the entity and holding-company keys and shows only the description, labelled
        ' Investment Company.
        With cboInvComp.frmLookUpDGV.dgvLookup
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Imediate_Holding_Company_Code").Visible = False
            .Columns("Description").HeaderText = "Investment Company"
            .Columns("Description").Width = 105
        End With
    End Sub
#End Region

 End Class
