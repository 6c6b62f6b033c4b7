' Tracks edits on the entity form and handles moving between records with the Up and Down toolbar
' buttons. Each button passes the dirty flag mblnDirty to gf_NavigateRecord. On Yes it checks
' security, validates and saves through pclsEntity, reloads the summary grid and lookups, clears
' the form and then moves. Any other answer moves at once. The change handlers set mblnDirty and
' clear the shared error provider, and a key filter blocks some characters in the name boxes and
' spaces in the short-name boxes.
#Region " Importing Namespace "
Imports System.Data.SqlClient
Imports FMergeBusiness.clsData
imports FMergeReport.clsReport
Imports FMergeBusiness.clsCommon
Imports System.Drawing.Printing
#End Region

Partial Public Class M_Entity
    Inherits DrateTix.bsForm

#Region " Declaration "

#End Region

#Region " Toolbar Events "

#Region " Next "

    ''' <summary>
    ''' Saving happens only when gf_NavigateRecord returns Yes. If the security check or gf_Validate
    ''' fails in that branch, nothing is saved and NavigateDown is never reached, so the user stays
    ''' on the current record.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsEntity
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities("EntityProfile", True) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, Me.txtName, Me.chkIsGroup, Me.txtGroupName, _
                                    Me.cboEntityType, Me.txtTotalShare, Me.txtNoofShare, _
                                    Me.sFinEntityMainCode, "Save", _
                                    Me.cboDefaultCustLoc, Me.cboDefaultCustAssets, Me.cboDefaultBusiness, _
                                    Me.cboCustomerLocation, Me.cboCustomerAssets, Me.cboBusinessSegment, _
                                    Me.TabDetails, Me.cboCurrency, Me.cbogroup, Me.dtpStart, _
                                    Me.txtParvalue, Me.txtAssociateCost, Me.txtExchangeRate, _
                                    Me.txtTotalInvestmentCost, EntityHistoryCode, _
                                    Me.txtImmediateHolding, Me.txtIntermediateHolding, Me.txtUltimateHolding, _
                                    Me.txtShortName, Me.txtGroupShortName, Me.txtEntityID, _
                                    Me.chkDefaualtSegmentJEAsso, Me.cboAssoSOPF, Me.cboSOPLAsso) Then

                        ' The argument order must match gf_SaveRecord's parameter list exactly,
                        ' because many neighbouring arguments share a control type. dgvRegion is
                        ' passed twice, first and again among the grids, and PrevDate and
                        ' EntityHistoryCode come from the form's own state.
                        .gf_SaveRecord(Me.dgvRegion, Me.sFinEntityMainCode, Me.txtName.Text, _
                                       Me.txtGroupName.Text, Me.txtShortName.Text, Me.txtGroupShortName.Text, _
                                       Me.cbogroup, Me.chkIsGroup.Checked, Me.cboEntityType, Me.cboInvestingCompanyName, _
                                       Me.txtTotalShare.Text, Me.txtNoofShare.Text, Me.dtpStart.Text, _
                                       Me.dgvRegion, Me.dgvCountry, Me.dgvBusinessType, _
                                       Me.cboDefaultCustLoc, Me.cboDefaultCustAssets, Me.cboDefaultBusiness, _
                                       Me.cboCustomerLocation, Me.cboCustomerAssets, Me.cboBusinessSegment, Me.cboCurrency, _
                                       Me.txtParvalue.Text, PrevDate, Me.txtAssociateCost, Me.txtExchangeRate, Me.txtTotalInvestmentCost, _
                                       Me.txtImmediateHolding, Me.txtIntermediateHolding, Me.txtUltimateHolding, _
                                       Me.chkShowDetail.Checked, Me.rbtnMovementRate, Me.rbtnYTDRate, _
                                       Me.Name, _
                                       Me.txtEntityID, Me.chkDefaualtSegmentJEAsso, Me.cboAssoSOPF, Me.cboSOPLAsso, Me.txtCompRegNo, Me.dtpActualAcqDate)


                        'Getting the Record in a Grid 
                        .gf_IntializeForm(Me.dgvSummary, Me.cbogroup, Me.cboEntityType, Me.cboInvestingCompanyName, _
                                        Me.dgvRegion, Me.dgvCountry, Me.dgvBusinessType, Me.cboDefaultCustLoc, _
                                        Me.cboDefaultCustAssets, Me.cboDefaultBusiness, Me.txtShortName, Me.txtGroupShortName, _
                                        Me.cboCurrency, Me.cboAssoSOPF, Me.cboSOPLAsso)


                        ' The form is cleared only after the lookups are reloaded and before
                        ' moving, so the saved record's values are emptied first.
                        Me.ClearForm()
                        Me.NavigateDown()
                    End If
                End If
            Else
                ' Any answer other than Yes skips validation and saving and moves straight away,
                ' so pending edits are not written on this path.
                Me.NavigateDown()
            End If
        End With
    End Sub

#End Region

#Region " 1. Previous "

    ''' <summary>
    ''' Follows the Down handler step for step and differs only in calling NavigateUp. Any change to
    ''' the validate or save arguments has to be made in both handlers.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsEntity
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities("EntityProfile", True) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, Me.txtName, Me.chkIsGroup, Me.txtGroupName, _
                                    Me.cboEntityType, Me.txtTotalShare, Me.txtNoofShare, _
                                    Me.sFinEntityMainCode, "Save", _
                                    Me.cboDefaultCustLoc, Me.cboDefaultCustAssets, Me.cboDefaultBusiness, _
                                    Me.cboCustomerLocation, Me.cboCustomerAssets, Me.cboBusinessSegment, _
                                    Me.TabDetails, Me.cboCurrency, Me.cbogroup, Me.dtpStart, _
                                    Me.txtParvalue, Me.txtAssociateCost, Me.txtExchangeRate, _
                                    Me.txtTotalInvestmentCost, EntityHistoryCode, _
                                    Me.txtImmediateHolding, Me.txtIntermediateHolding, Me.txtUltimateHolding, _
                                    Me.txtShortName, Me.txtGroupShortName, Me.txtEntityID, _
                                    Me.chkDefaualtSegmentJEAsso, Me.cboAssoSOPF, Me.cboSOPLAsso) Then

                        .gf_SaveRecord(Me.dgvRegion, Me.sFinEntityMainCode, Me.txtName.Text, _
                                       Me.txtGroupName.Text, Me.txtShortName.Text, Me.txtGroupShortName.Text, _
                                       Me.cbogroup, Me.chkIsGroup.Checked, Me.cboEntityType, Me.cboInvestingCompanyName, _
                                       Me.txtTotalShare.Text, Me.txtNoofShare.Text, Me.dtpStart.Text, _
                                       Me.dgvRegion, Me.dgvCountry, Me.dgvBusinessType, _
                                       Me.cboDefaultCustLoc, Me.cboDefaultCustAssets, Me.cboDefaultBusiness, _
                                       Me.cboCustomerLocation, Me.cboCustomerAssets, Me.cboBusinessSegment, Me.cboCurrency, _
                                       Me.txtParvalue.Text, PrevDate, Me.txtAssociateCost, Me.txtExchangeRate, Me.txtTotalInvestmentCost, _
                                       Me.txtImmediateHolding, Me.txtIntermediateHolding, Me.txtUltimateHolding, _
                                       Me.chkShowDetail.Checked, Me.rbtnMovementRate, Me.rbtnYTDRate, _
                                       Me.Name, _
                                       Me.txtEntityID, Me.chkDefaualtSegmentJEAsso, Me.cboAssoSOPF, Me.cboSOPLAsso, Me.txtCompRegNo, Me.dtpActualAcqDate)


                        'Getting the Record in a Grid 
                        .gf_IntializeForm(Me.dgvSummary, Me.cbogroup, Me.cboEntityType, Me.cboInvestingCompanyName, _
                                        Me.dgvRegion, Me.dgvCountry, Me.dgvBusinessType, Me.cboDefaultCustLoc, _
                                        Me.cboDefaultCustAssets, Me.cboDefaultBusiness, Me.txtShortName, Me.txtGroupShortName, _
                                        Me.cboCurrency, Me.cboAssoSOPF, Me.cboSOPLAsso)

                        ' As in the Down handler, the form is cleared after the lookups are
                        ' reloaded and before the move.
                        Me.ClearForm()
                        Me.NavigateUp()
                    End If
                End If
            Else
                ' Without a Yes answer the move happens without saving.
                Me.NavigateUp()
            End If
        End With
    End Sub
#End Region

#End Region

#Region " Text Common Events "

    Private Sub txtCommon_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtName.KeyPress, txtShortName.KeyPress, txtGroupShortName.KeyPress, txtGroupName.KeyPress
        Try
            ' Keys whose character code is in this fixed set are swallowed by setting e.Handled,
            ' so they never reach the four name boxes. Only typed keys pass through KeyPress, so
            ' text that is pasted is not filtered here.
            If Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or _
                Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 Or _
                Asc(e.KeyChar) = 62 Or Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42 Or Asc(e.KeyChar) = 123 Or _
                Asc(e.KeyChar) = 125 Or Asc(e.KeyChar) = 37 Then
                e.Handled = True
            End If

            ' sender is cast to FMerge_TextBox so its Name can be read. The short-name rule is
            ' chosen by control name, so renaming those controls changes this behaviour. Any
            ' exception is caught and e.Handled keeps whatever value it already has.
            Dim oTextbox As DrateTix.FMerge_TextBox
            oTextbox = sender

            If oTextbox.Name = "txtShortName" Or oTextbox.Name = "txtGroupShortName" Then
                ' Spaces are refused only in the two short-name boxes. For example, typing "A B"
                ' into txtShortName gives "AB", while txtName keeps the space.
                If Asc(e.KeyChar) = Keys.Space Then
                    e.Handled = True
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region " ComboBox Common Events "

    ''' <summary>
    ''' Every edit listed here marks the form Dirty, and the Up and Down handlers hand that flag to
    ''' gf_NavigateRecord. This handler only sets the flag and never resets it.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cbogroup.TextChanged, _
    txtName.TextChanged, dtpStart.TextChanged, txtNoofShare.TextChanged, txtTotalShare.TextChanged, cboEntityType.TextChanged, _
    txtShortName.TextChanged, txtGroupShortName.TextChanged, txtGroupName.TextChanged, cboCurrency.TextChanged, txtParvalue.TextChanged, _
    txtAssociateCost.TextChanged, _
    txtUltimateHolding.TextChanged, txtIntermediateHolding.TextChanged, txtImmediateHolding.TextChanged, txtTotalInvestmentCost.TextChanged, _
    txtExchangeRate.TextChanged, txtEntityID.TextChanged, _
    cboSOPLAsso.TextChanged, cboAssoSOPF.TextChanged, _
    dtpActualAcqDate.ValueChanged, txtCompRegNo.TextChanged
        'This event will make control value dirty has been changed for value changed event
        mblnDirty = Modified.Dirty
        ' Clears every error shown by the shared MDI ErrorProvider after any edit, not just the
        ' error on the edited control.
        fMdiForm.ErrorProvider.Clear()
        ' Editing the group copies its text into cboInvestingCompanyName. For example, choosing
        ' group X sets the investing-company box to X, which gf_SaveRecord then receives. That box
        ' has no handler in this list, so the copy does not fire this handler again.
        If sender.Equals(cbogroup) Then cboInvestingCompanyName.Text = cbogroup.Text
    End Sub

    Private Sub dropDown_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    cboCustomerAssets.SelectedIndexChanged, cboCustomerLocation.SelectedIndexChanged, _
    cboBusinessSegment.SelectedIndexChanged, cboDefaultCustLoc.SelectedIndexChanged, _
    cboDefaultCustAssets.SelectedIndexChanged, cboDefaultBusiness.SelectedIndexChanged

        ' While bIsTabSelectedIndexFour is true, selection changes in these six drop-downs do not
        ' count as edits and leave mblnDirty unchanged.
        If Not bIsTabSelectedIndexFour Then
            mblnDirty = Modified.Dirty
        End If

        ' The error provider is cleared whether or not the dirty flag was set.
        fMdiForm.ErrorProvider.Clear()
    End Sub

#End Region

End Class
