' Sets up the SOCIE entry form when it loads and is shown, and keeps its period, group and entity
' lookups consistent. Load has pclsTrxSOCIEEntry set control lengths and bind the summary grid,
' lookups and transaction grids, then clears the form and leaves the transaction grids disabled.
' Shown then closes the form if the user's group may not view it. Group and entity exclude each
' other, and a non-blank value in either unlocks the transaction grids. Shared flags bIsLoadForm
' and mblnDirty mark loading and unsaved changes.
Imports FMergeBusiness.clsData

Partial Public Class Trx_SOCIEEntry
    Inherits bsForm

#Region "Form Event"

    Private Sub Trx_SOCIEEntry_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        iClickTime = 1
    End Sub
    Private Sub Trx_SOCIEEntry_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        tabSOCIEInput.SelectedIndex = 0
    End Sub
    Private Sub Trx_SOCIEEntry_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The flag stays set while binding and clearing run, and both the success path and the
            ' Catch reset it, so a failed load does not leave it set.
            bIsLoadForm = True
            ' Set maxlength for controls on form
            With pclsTrxSOCIEEntry
                .gf_SetMaxlength(Me, "Trx_SOCIE_Main", Nothing)
                .gf_IntializeForm(dgvSummary,
                                cboPeriod,
                                cboGroup,
                                cboEntity,
                                cboMainCat,
                                dgvOCITranx,
                                dgvSOCIETranx,
                                dgvPYAdj,
                                dgvTransferTop, _
                                dgvTransferBottom, _
                                lblPeriod)
                sFinCode = ""
                Call ClearForm()
            End With
            Me.cboSubCat.Enabled = False
            cboPeriod.Focus()
            ' These grids stay locked until a group or entity is chosen; dgvTransferBottom is not
            ' touched here.
            dgvOCITranx.Enabled = False
            dgvSOCIETranx.Enabled = False
            dgvPYAdj.Enabled = False
            dgvTransferTop.Enabled = False
            ' Reset last because clearing the lookups can fire the TextChanged handlers, which
            ' mark the form Modified.
            mblnDirty = Modified.UnModified
            bIsLoadForm = False
        Catch ex As Exception
            mblnDirty = Modified.UnModified
            bIsLoadForm = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub Trx_SOCIEEntry_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The check runs at Shown, after Load has finished, so a user without view rights sees the
        ' form open and close at once.
        Dim IsAllowViewForm As Boolean = gf_ValidateAllowViewForm("SOCIETrans", UserGroupId, False)
        If Not IsAllowViewForm Then
            Me.Close()
        End If
    End Sub

#End Region

#Region "Combo Event"

    ''' <summary>
    ''' Layout follows pgTransactionYearType: "Year" hides both code columns, "Quarter" hides only
    ''' the period code, and any other value gets the period layout.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        Dim DGVLookUp As DataGridView = cboPeriod.frmLookUpDGV.dgvLookUp
        If pclsTrxSOCIEEntry.pgTransactionYearType = "Year" Then
            DGVLookUp.Columns("Fin_Period_Code").Visible = False
            DGVLookUp.Columns("Fin_Year_Code").Visible = False

            DGVLookUp.Columns("FiscalYear").HeaderText = "Financial Year"
            DGVLookUp.Columns("FiscalYear").Width = 105
        ElseIf pclsTrxSOCIEEntry.pgTransactionYearType = "Quarter" Then
            DGVLookUp.Columns("Fin_Period_Code").Visible = False

            DGVLookUp.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
        Else
            DGVLookUp.Columns("Fin_Period_Code").Visible = False
            DGVLookUp.Columns("RowNo").Visible = False

            DGVLookUp.Columns("FiscalPeriod").HeaderText = "Financial Period"
            DGVLookUp.Columns("FiscalPeriod").Width = 105
        End If
        DGVLookUp = Nothing
    End Sub

    Private Sub cboPeriod_TextChanged(sender As Object, e As EventArgs) Handles cboPeriod.TextChanged
        cboLookUpTextChangedCommon()
    End Sub

    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False

            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105

        End With
    End Sub
    Private Sub cboGroup_TextChanged(sender As Object, e As EventArgs) Handles cboGroup.TextChanged
        ' The ">" comparison is true for any non-empty text, including spaces. For "  " the entity
        ' is cleared, yet the trimmed text is empty, so the entity stays enabled and the grids
        ' stay locked.
        If cboGroup.Text > "" Then
            cboEntity.Text = ""
        End If
        If cboGroup.Text.Trim() = "" Then
            cboEntity.Enabled = True
            dgvOCITranx.Enabled = False
            dgvSOCIETranx.Enabled = False
            dgvPYAdj.Enabled = False
            dgvTransferTop.Enabled = False
        Else
            cboEntity.Enabled = False
            dgvOCITranx.Enabled = True
            dgvSOCIETranx.Enabled = True
            dgvPYAdj.Enabled = True
            dgvTransferTop.Enabled = True
        End If
        ' Any change, including clearing the box, marks the form as modified.
        mblnDirty = Modified.Modified
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False

            .Columns("Description").HeaderText = "Entity"
            .Columns("Description").Width = 105

        End With
    End Sub
    Private Sub cboEntity_TextChanged(sender As Object, e As EventArgs) Handles cboEntity.TextChanged
        ' Clearing cboGroup may fire its handler, which re-enables this box and locks the grids.
        ' The branch below runs afterwards and sets the final state.
        If cboEntity.Text > "" Then
            cboGroup.Text = ""
        End If
        If cboEntity.Text.Trim() = "" Then
            cboGroup.Enabled = True
            dgvOCITranx.Enabled = False
            dgvSOCIETranx.Enabled = False
            dgvPYAdj.Enabled = False
            dgvTransferTop.Enabled = False
        Else
            cboGroup.Enabled = False
            dgvOCITranx.Enabled = True
            dgvSOCIETranx.Enabled = True
            dgvPYAdj.Enabled = True
            dgvTransferTop.Enabled = True
        End If
        mblnDirty = Modified.Modified
    End Sub

#End Region

End Class
