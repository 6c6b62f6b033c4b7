''' <summary>
''' A form for transferring records from one region to another: the user picks a from-region and a
''' to-region, and the grid lists the from-region's rows. The process button validates and saves
''' through the region-transfer business object, reports success or failure, then resets the inputs.
''' A pair of radio buttons chooses between "CL" and "CA" mode, which is passed whenever both region
''' combos are initialized. Each combo's lookup grid hides its code columns and shows only the
''' description.
''' </summary>
Public Class M_Region_Transfer
    Private pclsRegionTransfer As New FMergeBusiness.clsRegion_Transfer
    Private pclsError As New FMergeBusiness.clsError
    ''' <summary>
    ''' Kept for its ErrorProvider, which validation uses, and disposed together with this form.
    ''' </summary>
    Private fMdiForm As New mdiMain

    Private Sub M_Region_Transfer_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub M_Region_Transfer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The mode is "CL" when the customer-location option is checked, and "CA" otherwise.
        Call pclsRegionTransfer.gf_IntializeForm(cboFromRegion, cboToRegion, _
                                                 IIf(rbtnCustLocation.Checked = True, "CL", "CA"))
        cboFromRegion.Focus()

        Call gclsMain.gf_Login(Me, "M_Region_Transfer")
    End Sub

    Private Sub cboFromRegion_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromRegion.DataCompleteBinding
        With cboFromRegion.frmLookUpDGV.dgvLookUp
            .Columns("Fin_RegionCode").Visible = False
            .Columns("RegionCode").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Region"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboToRegion_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToRegion.DataCompleteBinding
        With cboToRegion.frmLookUpDGV.dgvLookUp
            .Columns("Fin_RegionCode").Visible = False
            .Columns("RegionCode").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Region"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboFromRegion_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFromRegion.TextChanged

        ' This runs on every text change, including the reset in ClearForm, so the grid always
        ' reflects the current from-region.
        Call pclsRegionTransfer.gf_RetrieveRecord(dgvCountry, cboFromRegion)

    End Sub

    Private Sub tlbBsForm_ToolBarbtnProcess_Click() _
     Handles tlbBsForm.ToolBarbtnProcess_Click
        'Save Data
        If pclsRegionTransfer.gf_Validate(fMdiForm.ErrorProvider, dgvCountry, cboFromRegion, cboToRegion) = True Then
            If pclsRegionTransfer.gf_SaveRecord(dgvCountry, cboFromRegion, cboToRegion, ProgressBar) = True Then
                Call pclsError.gf_ErrorHandler("TransferSuccess", MessageBoxButtons.OK, _
                        MessageBoxIcon.Information, False)
            Else
                Call pclsError.gf_ErrorHandler("TransferFailed", MessageBoxButtons.OK, _
                        MessageBoxIcon.Information, False)
            End If

            ' The form is reset after both success and failure, but not when validation fails, so
            ' the user can correct the input.
            Call ClearForm()

        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() _
     Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub ClearForm()
        ProgressBar.Value = 0
        cboToRegion.Text = ""
        cboFromRegion.Text = ""
        cboFromRegion.Focus()
    End Sub

    Private Sub rbtnCustAssets_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnCustAssets.CheckedChanged
        ' CheckedChanged fires whether the option becomes checked or unchecked, so the mode is
        ' re-read from the location option before both combos are reinitialized and cleared.
        Call pclsRegionTransfer.gf_IntializeForm(cboFromRegion, cboToRegion, _
                                                 IIf(rbtnCustLocation.Checked = True, "CL", "CA"))
        cboFromRegion.Text = ""
        cboToRegion.Text = ""
        cboFromRegion.Focus()
    End Sub
End Class
