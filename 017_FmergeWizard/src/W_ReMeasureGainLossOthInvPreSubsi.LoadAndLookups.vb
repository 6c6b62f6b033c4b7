Imports DrateTix

Partial Public Class W_ReMeasureGainLossOthInvPreSubsi
    Inherits System.Windows.Forms.Form

    Private Sub W_ReMeasureGainLossOthInvPreSubsi_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With pclsWDisposalGainLoss
            .gf_IntializeForm(cboGroup, Nothing, cboPeriod, Nothing, lblPeriod)
            .gf_IntializeForm(cboEntity, cboGoodwill, cboReserve, Nothing, cboOtherGoodwill, Nothing)
        End With

        pclsReMeasureGainLossOthInvPreSubsi.gf_IntializeForm(cboOthOtherIncome, cboOthInvestmentAssociates, cboOthInvestmentSubsidiary)

        pclsJournal.gf_RetrieveRecord(dtpDate)

        ' The OCI subcategory lookups stay locked until their matching account lookup holds text.
        ' The account TextChanged handlers unlock them again.
        cboWriteOffOCISub.Enabled = False
        cboReserveOCISub.Enabled = False
        cboOtherGoodwillOCISub.Enabled = False

        ' Manual is the starting choice every time the form opens.
        rbtnManual.Checked = True

        chkOthRecognisedCompLvl.Checked = False
        ' Setting Checked to False raises no CheckedChanged event when the box is already
        ' unchecked, so the handler is called directly to apply the unchecked state at start. It
        ' gets Nothing for sender and e, so it must not read either.
        chkOthRecognisedCompLvl_CheckedChanged(Nothing, Nothing)
    End Sub

    Private Sub W_ReMeasureGainLossOthInvPreSubsi_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim lblStr As String = ""
        lblStr = "Remeasurement Gain/Loss (Pre Subsi Shares)"

        ' The journal and the OCI entry always carry the same title.
        txtJournal.Text = lblStr
        txtOCIEntry.Text = lblStr

        ' The check runs after the titles are set. Without the view right the form closes, and
        ' Return stops any later Shown work.
        If clsData.gf_ValidateAllowViewForm("GrpRestructuring", clsData.UserGroupId, False) = False Then
            Me.Close()
            Return
        End If

    End Sub

    Private Sub cboGroup_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp

            'Hide the column 
            .Columns("Imediate_Holding_Company_Code").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False


            'Show the column with proper name
            .Columns("Description").HeaderText = "Investing Name"

            'Set the size of the column 
            .Columns("Description").Width = 105

        End With
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp

            'Hide the column 
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False

            'Show the column with proper name
            .Columns("Description").HeaderText = "Entity Name"

            'Set the size of the column 
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp

            ' Each period type brings back its own set of columns. A name that is not in the grid
            ' makes Columns(...) return Nothing and the property set then throws, so these names
            ' must match the lookup for that type.
            If pclsWDisposalGainLoss.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False

                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105

            ElseIf pclsWDisposalGainLoss.pgTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False

                ''Show the column with proper name
                .Columns("FiscalPeriod").HeaderText = "Financial Period"

                ''Set the size of the column 
                .Columns("FiscalPeriod").Width = 105
            End If
        End With
    End Sub

    Private Sub cboPeriod_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        ' The lookup's Text is indexed by column name, here the period code. The date is reset to
        ' that period's EndDate each time the period lookup is validated, which overwrites any
        ' date typed in by hand before. With no period chosen, the date is left as it is.
        If cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' Any change to the entity clears the group, so the group has to be chosen after the
        ' entity.
        cboGroup.Text = ""
    End Sub

    ''' <summary>
    ''' One handler serves all six account lookups, so every one of them must raise this event with
    ''' an FMerge_LookUpDGV sender, or the cast fails. Each must also carry the Fin_COA_Code, RowNo
    ''' and COA_Code columns.
    ''' </summary>
    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboOthOtherIncome.DataCompleteBinding, cboOtherGoodwill.DataCompleteBinding, cboReserve.DataCompleteBinding, cboGoodwill.DataCompleteBinding, cboOthInvestmentAssociates.DataCompleteBinding, cboOthInvestmentSubsidiary.DataCompleteBinding
        Dim lcbo As DrateTix.FMerge_LookUpDGV = CType(sender, DrateTix.FMerge_LookUpDGV)

        With lcbo.dgvLookUp
            'Hide the column 
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False

            'Show the column with proper name
            .Columns("COA_Code").HeaderText = "Account Code"

            'Set the size of the column 
            .Columns("COA_Code").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Shared by the three OCI subcategory lookups, and the same sender and column rules apply to
    ''' each of them.
    ''' </summary>
    Private Sub cboOCISubCat_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboOtherGoodwillOCISub.DataCompleteBinding, cboReserveOCISub.DataCompleteBinding, cboWriteOffOCISub.DataCompleteBinding
        Dim lcbo As DrateTix.FMerge_LookUpDGV = CType(sender, DrateTix.FMerge_LookUpDGV)

        With lcbo.dgvLookUp
            'Hide the column 
            .Columns("Fin_OtherSubCategoryCode").Visible = False
            'Show the column with proper name
            .Columns("OtherSubCategoryCode").HeaderText = "Code"
            'Set the size of the column 
            .Columns("OtherSubCategoryCode").Width = 105
            'Hide the column 
            .Columns("Fin_OtherCategoryCode").Visible = False
            'Show the column with proper name
            .Columns("MainCategory").HeaderText = "Main Category"
        End With
    End Sub

    Private Sub cboGoodwill_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGoodwill.TextChanged

        ' Text made only of spaces counts as empty and keeps the subcategory locked.
        If cboGoodwill.Text.Trim <> "" Then

            'to unlock the write off OCISub 
            With cboWriteOffOCISub
                ' The old subcategory is cleared before the list is rebuilt for the new account,
                ' so a code picked under the previous account is not kept.
                .Text = ""
                .Enabled = True
            End With

            'to control the write off OCISub Combobox 
            pclsWDisposalGainLoss.gf_InitializeOCISubCat(cboWriteOffOCISub, cboGoodwill)

        Else

            'to release privilage of the write off OCISub Combobox 
            With cboWriteOffOCISub
                .Text = ""
                .Enabled = False
            End With
        End If

    End Sub

    Private Sub cboReserve_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboReserve.TextChanged

        ' Same rule as for the goodwill account: blank or spaces lock the reserve subcategory, and
        ' any other text clears it and rebuilds it for this account.
        If cboReserve.Text.Trim <> "" Then

            'to unlock the reserve OCISub 
            With cboReserveOCISub
                .Text = ""
                .Enabled = True
            End With

            'to control the reserve OCISub Combobox 
            pclsWDisposalGainLoss.gf_InitializeOCISubCat(cboReserveOCISub, cboReserve)

        Else

            'to release privilage of the reserve OCISub Combobox 
            With cboReserveOCISub
                .Text = ""
                .Enabled = False
            End With
        End If

    End Sub

    Private Sub cboOtherGoodwill_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOtherGoodwill.TextChanged

        ' Same rule again for the other goodwill account and its subcategory.
        If cboOtherGoodwill.Text.Trim <> "" Then

            'to unlock the other goodwill OCISub 
            With cboOtherGoodwillOCISub
                .Text = ""
                .Enabled = True
            End With

            'to control the other goodwill OCISub Combobox 
            pclsWDisposalGainLoss.gf_InitializeOCISubCat(cboOtherGoodwillOCISub, cboOtherGoodwill)

        Else

            'to release privilage of the other goodwill OCISub Combobox 
            With cboOtherGoodwillOCISub
                .Text = ""
                .Enabled = False
            End With
        End If

    End Sub

End Class
