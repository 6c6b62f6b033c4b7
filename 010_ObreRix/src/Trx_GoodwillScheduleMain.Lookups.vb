' Event handlers for the goodwill schedule form's lookup controls. Choosing an entity reloads and
' blanks the two percentage lookups, and the shareholding percentage then decides whether the
' grids can be edited. Changing the transaction type refreshes the form, and validating it clears
' the details and resets the form's save-state fields. Account lookups with an OCI sub-category
' reset and reload that sub-lookup whenever the account changes. The DataCompleteBinding handlers
' hide key columns and relabel headers in each lookup's drop-down grid.
Imports System.Data.SqlClient
Imports System.Security.Principal
Imports System.Type

Partial Public Class Trx_GoodwillScheduleMain
    Inherits DrateTix.bsForm

    ''' <summary>
    ''' Choosing an entity reloads both percentage lookups and locks every grid until a shareholding
    ''' percentage is picked. Clearing the entity disables the percentage lookups and keeps the grids
    ''' locked. dgTB3 is not toggled here, only in the shareholding handler.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        If Not cboEntity.Text.Trim = "" Then
            ' Both percentage lookups are loaded from the same key taken from cboEntity, so they
            ' always list values for the one entity.
            pclsWAcquisitionGoodwill.gf_IntializeForm(Me.cboPerentageShareHolding, cboEntity.Text("Fin_Entity_Main_Code"))
            cboPerentageShareHolding.Enabled = True
            pclsWAcquisitionGoodwill.gf_IntializeForm(Me.cboPercentageInv, cboEntity.Text("Fin_Entity_Main_Code"))
            cboPercentageInv.Enabled = True
        Else
            cboPerentageShareHolding.Enabled = False
            cboPercentageInv.Enabled = False
        End If
        dgTB1.Enabled = False
        dgTB2.Enabled = False
        dgResult1.Enabled = False
        dgResult3.Enabled = False
        dgResult4.Enabled = False
        dgResult5.Enabled = False
        dgResult6.Enabled = False
        dgResult7.Enabled = False
        dgResult8.Enabled = False
        ' When blanking changes the text, it raises cboPerentageShareHolding_TextChanged, which
        ' also disables dgTB3. So a new entity leaves every grid locked until a percentage is
        ' picked again.
        cboPerentageShareHolding.Text = ""
        cboPercentageInv.Text = ""
        ' Any entity change, including clearing it, counts as an unsaved edit.
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
    End Sub

    Private Sub cboType_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboType.TextChanged
        gf_refreshFrom()
    End Sub

    Private Sub cboType_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboType.Validated
        ' Setting the goodwill code to 0 detaches the form from any previously loaded record, so
        ' the next save is not tied to it.
        sFinGoodwillCode = 0
        gf_ClearFormDetails()
        iDeleteDirty = 0
        ' This comes after gf_ClearFormDetails, so the form ends up unmodified even if clearing
        ' raises change handlers that set mblnDirty to Yes.
        mblnDirty = FMergeBusiness.clsData.Modified.No
        fMdiForm.ErrorProvider.Clear()
    End Sub

    Private Sub cboInvComp_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvComp.DataCompleteBinding
        With cboInvComp.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Imediate_Holding_Company_Code").Visible = False
            ' Only Description stays visible, so the user picks an investment company by name.
            .Columns("Description").HeaderText = "Investment Company"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboType_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboType.DataCompleteBinding
        With cboType.frmLookUpDGV.dgvLookUp
            .Columns("Code").Visible = False
            .Columns("ParameterType").Visible = False
            .Columns("ExtraDescription").HeaderText = "Transaction"
            .Columns("ExtraDescription").Width = 105
        End With
    End Sub

    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) _
    Handles cboGoodwill.DataCompleteBinding, cboMI.DataCompleteBinding, cboMIEx.DataCompleteBinding, cboEx.DataCompleteBinding, cboInvAss.DataCompleteBinding, _
    cboMIMeasureFairValue.DataCompleteBinding, cboMIArising.DataCompleteBinding, cboInvestmentAssociatesJVEquity.DataCompleteBinding, _
    cboGainRossAssociates.DataCompleteBinding, cboPMDispGoodwill.DataCompleteBinding, cboResult5MI.DataCompleteBinding, _
    cboOtherGoodwill.DataCompleteBinding, cboReserve.DataCompleteBinding, cboWriteOff.DataCompleteBinding
        ' The handler serves every account lookup listed, so it casts sender rather than naming
        ' one control. Each of those grids must contain all four columns referenced below, or the
        ' Columns lookup fails.
        Dim cboLookupDGV As DrateTix.FMerge_LookUpDGV = sender
        With cboLookupDGV.dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Account Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub

    Private Sub cboPerentageShareHolding_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPerentageShareHolding.TextChanged
        ' The text is not trimmed, so text made only of spaces counts as a chosen percentage and
        ' unlocks the grids.
        If cboPerentageShareHolding.Text = "" Then
            dgTB1.Enabled = False
            dgTB2.Enabled = False
            dgTB3.Enabled = False
            dgResult1.Enabled = False
            dgResult3.Enabled = False
            dgResult4.Enabled = False
            dgResult5.Enabled = False
            dgResult6.Enabled = False
            dgResult7.Enabled = False
            dgResult8.Enabled = False
        Else
            dgTB1.Enabled = True
            dgTB2.Enabled = True
            dgTB3.Enabled = True
            dgResult1.Enabled = True
            dgResult3.Enabled = True
            dgResult4.Enabled = True
            dgResult5.Enabled = True
            dgResult6.Enabled = True
            dgResult7.Enabled = True
            dgResult8.Enabled = True
        End If
        ' Picking or clearing a percentage marks the form modified. Stale validation errors are
        ' cleared because the grids' editability has just changed.
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
        fMdiForm.ErrorProvider.Clear()
    End Sub

    Private Sub cboOCISubCat_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboOtherGoodwillOCISub.DataCompleteBinding, cboReserveOCISub.DataCompleteBinding, cboWriteOffOCISub.DataCompleteBinding
        Dim cboLookupDGV As DrateTix.FMerge_LookUpDGV = sender
        With cboLookupDGV.dgvLookUp
            ' The surrogate keys stay in the grid for selection, but only the readable code and
            ' main category are shown.
            .Columns("Fin_OtherSubCategoryCode").Visible = False
            .Columns("OtherSubCategoryCode").HeaderText = "Code"
            .Columns("OtherSubCategoryCode").Width = 105

            .Columns("Fin_OtherCategoryCode").Visible = False
            .Columns("MainCategory").HeaderText = "Main Category"
        End With
    End Sub

    Private Sub cboWriteOff_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWriteOff.TextChanged
        ' A whitespace-only account counts as empty and disables its sub-category.
        If cboWriteOff.Text.Trim <> "" Then
            With cboWriteOffOCISub
                ' The old sub-category is blanked before reloading, so a value chosen for the
                ' previous account never carries over to the new one.
                .Text = ""
                .Enabled = True
            End With
            ' The sub-category list is filtered by the write-off account now selected.
            pclsWDisposalGainLoss.gf_InitializeOCISubCat(Me.cboWriteOffOCISub, Me.cboWriteOff)
        Else
            With cboWriteOffOCISub
                .Text = ""
                .Enabled = False
            End With
        End If
    End Sub

    Private Sub cboReserve_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboReserve.TextChanged
        If cboReserve.Text.Trim <> "" Then
            With cboReserveOCISub
                .Text = ""
                .Enabled = True
            End With
            ' The same reset-then-reload order as the write-off lookup, here for the reserve
            ' account's sub-category.
            pclsWDisposalGainLoss.gf_InitializeOCISubCat(Me.cboReserveOCISub, Me.cboReserve)
        Else
            With cboReserveOCISub
                .Text = ""
                .Enabled = False
            End With
        End If
    End Sub

    Private Sub cboOtherGoodwill_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOtherGoodwill.TextChanged
        If cboOtherGoodwill.Text.Trim <> "" Then
            With cboOtherGoodwillOCISub
                .Text = ""
                .Enabled = True
            End With
            ' The same pattern applies to the other-goodwill account, so all three OCI sub-lookups
            ' behave alike on empty and changed input.
            pclsWDisposalGainLoss.gf_InitializeOCISubCat(Me.cboOtherGoodwillOCISub, Me.cboOtherGoodwill)
        Else
            With cboOtherGoodwillOCISub
                .Text = ""
                .Enabled = False
            End With
        End If
    End Sub

End Class
