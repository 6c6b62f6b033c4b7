''' <summary>
''' The form edits one group profile: on load the business object fills the text boxes, check boxes,
''' account and currency lookups and radio buttons, and a permission check on show closes the form
''' if viewing is refused. Edits to the text boxes, check boxes and radio buttons set a dirty flag,
''' which the Close button reads to decide whether to offer saving. Save and Delete each pass user
''' security and system network checks and bracket their write between
''' gs_UpdateM_SystemSetting(True, n) and (False, n). The application restarts after a delete and
''' after a successful save. The transaction-level radio buttons limit which reporting-level radio
''' buttons can be chosen.
''' </summary>
Public Class M_GroupProfile

#Region " Variables "

    ''' <summary>
    ''' Business object that does all loading, validating, saving and deleting, and is handed the
    ''' form's controls directly.
    ''' </summary>
    Private pclsGroupProfile As New FMergeBusiness.clsGroupProfile
    Private sFinCode As String
    ''' <summary>
    ''' Set to Yes by the change handlers and to No after loading; the Close button passes it to
    ''' gf_CloseForm.
    ''' </summary>
    Private mblnDirty As FMergeBusiness.clsData.Modified
    Private DeleteDirty As Integer
    ''' <summary>
    ''' Its network check is called with 2 before a save and with 1 before a delete, the same
    ''' numbers passed to gs_UpdateM_SystemSetting.
    ''' </summary>
    Private pclsCommonUseCode As New FMergeBusiness.clsCommonUseCode
    ''' <summary>
    ''' The form creates its own mdiMain instance and uses only its ErrorProvider, for validation
    ''' errors.
    ''' </summary>
    Private fMdiForm As New mdiMain

#End Region

#Region " Methods "

#End Region

#Region " Events "

    Private Sub M_GroupProfile_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Releases the mdiMain instance this form created.
        fMdiForm.Dispose()
    End Sub

    Private Sub M_GroupProfile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With pclsGroupProfile
            ' Maximum lengths are applied before gf_IntializeForm puts values into the controls.
            .gf_SetMaxlength(Me, "M_GroupProfile", Nothing)
            .gf_IntializeForm(txtGroupName, _
                              txtFinancialController, _
                              txtAccountantInCharge, _
                              txtAccountExecutive, _
                              txtAddress, _
                              txtTelephoneNo, _
                              txtFaxNo, _
                              chkIndustries, _
                              chkCustomerLocation, _
                              chkCustomerAssets, _
                              cboRetainEarningAcc, _
                              cboCurProfitLossAcc, _
                              cboMiscAcc, _
                              cboCurrency, _
                              cboExchange, _
                              rbtnYear, _
                              rbtnQuarter, _
                              rbtnPeriod, _
                              cboAcqCurProfitLossAcc, _
                              cboRealised, _
                              cboAsscociateDebit, _
                              cboAssociateCredit, _
                              rbtnTransYear, _
                              rbtnTransQuarter, _
                              rbtnTransPeriod, _
                              cboTaxAssociate, _
                              CboOpMisc, txtMaxEntityAllow, txtEntityUsed, txtAvailableEntity, chkPostEquityMovement)

        End With
        txtGroupName.Focus()
        ' Filling the controls raises TextChanged and CheckedChanged, and those handlers set the
        ' flag to Yes. Resetting it here makes a freshly loaded form count as unmodified.
        mblnDirty = FMergeBusiness.clsData.Modified.No
    End Sub


    Private Sub M_GroupProfile_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The view right for the "GrpJVProfile" key is checked against the current user group once
        ' the form is already on screen. False closes the form at once.
        Dim response As Boolean = FMergeBusiness.clsData.gf_ValidateAllowViewForm("GrpJVProfile", FMergeBusiness.clsData.UserGroupId, False)
        If response = False Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all ten account lookups, since every account grid has the same column
    ''' names. It hides the two internal columns and relabels and sizes the code column.
    ''' </summary>
    Private Sub cboAcc_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboRealised.DataCompleteBinding, cboAcqCurProfitLossAcc.DataCompleteBinding, cboExchange.DataCompleteBinding, cboMiscAcc.DataCompleteBinding, cboCurProfitLossAcc.DataCompleteBinding, cboRetainEarningAcc.DataCompleteBinding, cboAsscociateDebit.DataCompleteBinding, cboAssociateCredit.DataCompleteBinding, cboTaxAssociate.DataCompleteBinding, CboOpMisc.DataCompleteBinding
        Dim cbo As DrateTix.FMerge_LookUpDGV
        ' The sender is the lookup whose grid has just finished binding.
        cbo = sender
        With cbo.dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Accounts Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub

    Private Sub cboCurrency_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboCurrency.DataCompleteBinding
        ' The currency lookup reaches its grid through frmLookUpDGV, not through dgvLookUp as the
        ' account lookups do.
        With cboCurrency.frmLookUpDGV.dgvLookUp
            .Columns("Fin_CurrencyCode").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("CurrencyCode").HeaderText = "Currency Code"
            .Columns("CurrencyCode").Width = 105
        End With
    End Sub

#Region " Toolbar Button Events "

    ''' <summary>
    ''' Order of steps: user security, field validation, network check, mark system setting 2, save,
    ''' clear the mark, restart. The mark is cleared either way; the restart happens only when the save returns True.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsGroupProfile
            ' Save passes True to the security check and Delete passes False.
            If .gf_ValidateUserSecurities(True) = True Then
                    ' Errors go to the shared ErrorProvider, which every change handler clears.
                    If .gf_Validate(fMdiForm.ErrorProvider, _
                                    txtGroupName, _
                                    chkIndustries, _
                                    chkCustomerLocation, _
                                    chkCustomerAssets, _
                                    TabDetails, cboRetainEarningAcc, cboCurProfitLossAcc, cboAcqCurProfitLossAcc, cboRealised, cboMiscAcc, cboExchange, cboCurrency, cboAsscociateDebit, cboAssociateCredit, cboTaxAssociate, rbtnYear, rbtnQuarter, rbtnPeriod, rbtnTransYear, rbtnTransQuarter, rbtnTransPeriod, CboOpMisc) = True Then

                        'If Validate Network Is True, Then
                        If pclsCommonUseCode.gf_ValidateSystemNetwork(2) = True Then
                            'Update the last username who access into this table for 2nd user can edit it.
                            .gs_UpdateM_SystemSetting(True, 2)

                            ' The arguments follow the gf_IntializeForm order without the three
                            ' entity-count text boxes, so those fields are shown but never passed
                            ' for saving.
                            If .gf_SaveRecord(txtGroupName, _
                                              txtFinancialController, _
                                              txtAccountantInCharge, _
                                              txtAccountExecutive, _
                                              txtAddress, _
                                              txtTelephoneNo, _
                                              txtFaxNo, _
                                              chkIndustries, _
                                              chkCustomerLocation, _
                                              chkCustomerAssets, _
                                              cboRetainEarningAcc, _
                                              cboCurProfitLossAcc, _
                                              cboMiscAcc, _
                                              cboCurrency, _
                                              cboExchange, _
                                              rbtnYear, _
                                              rbtnQuarter, _
                                              rbtnPeriod, _
                                              cboAcqCurProfitLossAcc, _
                                              cboRealised, _
                                              cboAsscociateDebit, _
                                              cboAssociateCredit, _
                                              rbtnTransYear, _
                                              rbtnTransQuarter, _
                                              rbtnTransPeriod, cboTaxAssociate, CboOpMisc, chkPostEquityMovement) = True Then
                                '****Restart Form****
                                .gs_UpdateM_SystemSetting(False, 2)
                                ' Starts a new instance of the application, so the saved profile
                                ' is read again from scratch.
                                Application.Restart()
                            Else
                                .gs_UpdateM_SystemSetting(False, 2)
                            End If
                        End If
                    End If
            End If
        End With
    End Sub
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' A Yes answer runs the full save path. That path restarts the application on success and
        ' otherwise leaves this form open, so Close does nothing further.
        If FMergeBusiness.clsData.gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        Else
            Me.Close()
            mblnDirty = FMergeBusiness.clsData.Modified.No
        End If
    End Sub

    ''' <summary>
    ''' Steps run in this order: delete confirmation, security check, password dialog, network
    ''' check, set system setting mark 1, delete, clear the mark, restart. Declining or failing any
    ''' step before the delete leaves the record untouched.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim frmPasswordVerification As M_PasswordVerification
        With pclsGroupProfile
            ' Always passes Modified.Yes, so the confirmation does not depend on whether the form
            ' was edited.
            If FMergeBusiness.clsData.gf_DeleteInfo(FMergeBusiness.clsData.Modified.Yes, True) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(False) Then
                    frmPasswordVerification = New M_PasswordVerification
                    frmPasswordVerification.ShowDialog()
                    ' OkCancelMsg is read after the modal dialog returns and before the dialog is
                    ' disposed.
                    If frmPasswordVerification.OkCancelMsg = Windows.Forms.DialogResult.OK Then
                        'If Validate Network Is True, Then
                        If pclsCommonUseCode.gf_ValidateSystemNetwork(1) = True Then
                            'Update the last username who access into this table for 2nd user can edit it.
                            .gs_UpdateM_SystemSetting(True, 1)

                            ' The result of gf_DeleteRecord is not examined, so the mark is
                            ' cleared and the application restarts whatever the call reports.
                            .gf_DeleteRecord()
                            '****Restart Form****
                            .gs_UpdateM_SystemSetting(False, 1)
                            Application.Restart()
                            mblnDirty = FMergeBusiness.clsData.Modified.No
                        End If
                    End If
                    ' Reached when the password was cancelled or the network check failed, as well
                    ' as after the delete.
                    frmPasswordVerification.Dispose()
                End If
            End If
        End With
    End Sub

    Private Sub txtGroupName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtGroupName.KeyPress
        Try
            ' Asc gives the character code. The keys rejected are double quote, colon, question
            ' mark, pipe, backslash, slash, greater-than, less-than, asterisk and both braces.
            If Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or _
                Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 Or Asc(e.KeyChar) = 62 Or _
                Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42 Or Asc(e.KeyChar) = 123 Or Asc(e.KeyChar) = 125 Then
                ' Marking the event handled drops the keystroke, so these characters can't be
                ' typed, although pasting is not checked here.
                e.Handled = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The combo lookups and the transaction radio buttons are not wired here. Combo changes never
    ''' set the flag, and the transaction buttons have their own handler that does the same and
    ''' more.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGroupName.TextChanged, txtFinancialController.TextChanged, txtAccountantInCharge.TextChanged, txtAccountExecutive.TextChanged, txtAddress.TextChanged, txtTelephoneNo.TextChanged, txtFaxNo.TextChanged, chkIndustries.CheckedChanged, chkCustomerLocation.CheckedChanged, chkCustomerAssets.CheckedChanged, rbtnYear.CheckedChanged, rbtnQuarter.CheckedChanged, rbtnPeriod.CheckedChanged
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
        fMdiForm.ErrorProvider.Clear()
    End Sub

    Private Sub rbtnTransCheckedChanges(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnTransYear.CheckedChanged, rbtnTransQuarter.CheckedChanged, rbtnTransPeriod.CheckedChanged
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
        fMdiForm.ErrorProvider.Clear()
        ' Branches compare the control's Name string, so renaming any of the three transaction
        ' buttons silently stops its branch from running.
        Dim rbtn As RadioButton = CType(sender, RadioButton)
        ' Every transaction change clears the reporting choice, so the user must pick a reporting
        ' level again before validation.
        Me.rbtnYear.Checked = False
        Me.rbtnQuarter.Checked = False
        Me.rbtnPeriod.Checked = False
        If rbtn.Name = "rbtnTransYear" Then
            ' Year allows only yearly reporting. For example, checking Transaction Year leaves
            ' only rbtnYear enabled.
            If rbtn.Checked = True Then
                Me.rbtnYear.Enabled = True
                Me.rbtnQuarter.Enabled = False
                Me.rbtnPeriod.Enabled = False
            Else
                Me.rbtnYear.Enabled = True
                Me.rbtnQuarter.Enabled = True
                Me.rbtnPeriod.Enabled = True
            End If
        ElseIf rbtn.Name = "rbtnTransQuarter" Then
            ' Quarter allows yearly or quarterly reporting but not by period.
            If rbtn.Checked = True Then
                Me.rbtnYear.Enabled = True
                Me.rbtnQuarter.Enabled = True
                Me.rbtnPeriod.Enabled = False
            Else
                Me.rbtnYear.Enabled = True
                Me.rbtnQuarter.Enabled = True
                Me.rbtnPeriod.Enabled = True
            End If
        ElseIf rbtn.Name = "rbtnTransPeriod" Then
            ' Period leaves all three reporting levels enabled whether it is checked or unchecked.
            If rbtn.Checked = True Then
                Me.rbtnYear.Enabled = True
                Me.rbtnQuarter.Enabled = True
                Me.rbtnPeriod.Enabled = True
            Else
                Me.rbtnYear.Enabled = True
                Me.rbtnQuarter.Enabled = True
                Me.rbtnPeriod.Enabled = True
            End If
        End If
    End Sub

#End Region

#End Region

End Class
