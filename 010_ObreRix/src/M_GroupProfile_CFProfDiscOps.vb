' A Windows form for editing a grid of detail rows under a group name, with all loading, lookups,
' validation and saving handed to one business object. Load fills the text box and grid, then ends
' the load phase. Any later change in the first two columns makes the end-edit step fetch a
' chart-of-accounts description once. A dirty flag follows value changes. The Close button either
' routes through the save path or discards the changes.
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports ValsaNo
Public Class M_GroupProfile_CFProfDiscOps

    Private pclsGroupProfileCFProfDiscOps As New FMergeBusiness.clsGroupProfileCFProfDiscOps
    Private mblnDirty As Modified
    ''' <summary>
    ''' Stays True until Load has filled the grid, so value-change events raised during filling do
    ''' not mark a cell as changed.
    ''' </summary>
    Private bIsLoadForm As Boolean = True
    ''' <summary>
    ''' Set by CellValueChanged for column 0 or 1, then consumed and reset in CellEndEdit, so each
    ''' edit triggers one description lookup.
    ''' </summary>
    Private bCellIsChange As Boolean = False
    ''' <summary>
    ''' Supplies the ErrorProvider used by validation and is disposed together with this form.
    ''' </summary>
    Private fMdiForm As New mdiMain

    Private Sub M_GroupProfile_CFProfDiscOps_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub M_GroupProfile_CFProfDiscOps_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        pclsGroupProfileCFProfDiscOps.gf_IntializeForm(txtGroupName, dgvDetails)
        ' Filling the grid raises value-change events that set the dirty flag, so it is reset
        ' after initialization.
        mblnDirty = Modified.No
        bIsLoadForm = False

    End Sub

    Private Sub M_GroupProfile_JVEquity_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim blnAllowViewForm As Boolean

        blnAllowViewForm = clsData.gf_ValidateAllowViewForm("CashFlowSetup", UserGroupId, False)

        If blnAllowViewForm = False Then
            Me.Close()
        End If
    End Sub

    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        Try
            If dgvDetails.SelectedCells.Count > 0 Then
                pclsGroupProfileCFProfDiscOps.gf_DatagridLookupColumn(dgvDetails, dgvDetails.SelectedCells(0).ColumnIndex)
            Else
                ' With no selected cell there is nothing to set a lookup column for, so the edit
                ' is cancelled.
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        If dgvDetails.SelectedCells.Count > 0 Then
            dgvDetails.SelectedCells(0).ErrorText = ""
            With pclsGroupProfileCFProfDiscOps
                If dgvDetails.SelectedCells(0).ColumnIndex = 0 Or dgvDetails.SelectedCells(0).ColumnIndex = 1 Then
                    If bCellIsChange = True Then
                        .gf_GetChartOfAccDesc(dgvDetails, dgvDetails.SelectedCells(0).ColumnIndex)
                        bCellIsChange = False
                    End If
                End If
            End With
        End If
    End Sub
    Private Sub dgvDetails_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellLeave
        ' Leaving a cell reuses the end-edit logic. The bCellIsChange guard keeps the lookup from
        ' running a second time.
        dgvDetails_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        mblnDirty = Modified.Yes
        With Me.dgvDetails
            If bIsLoadForm = False Then
                If .SelectedCells.Item(0).ColumnIndex = 0 Or .SelectedCells.Item(0).ColumnIndex = 1 Then
                    bCellIsChange = True
                End If

            End If
        End With

    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Dim blnSaved As Boolean
        Dim blnValChk As Boolean

        With pclsGroupProfileCFProfDiscOps
            ' The form closes only when the save permission check, validation and the save all
            ' succeed. Otherwise it stays open with the dirty flag unchanged.
            If clsData.gf_ValidateAllowSaveForm("CashFlowSetup", UserGroupId) = True Then
                blnValChk = .gf_Validate(fMdiForm.ErrorProvider, dgvDetails)
                If blnValChk = True Then
                    blnSaved = .gf_SaveRecord(dgvDetails, Me.Name)
                    If blnSaved = True Then
                        mblnDirty = Modified.No
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Yes goes through the save path, so failed validation keeps the form open. Any other
        ' answer clears the dirty flag and closes.
        If clsData.gf_CloseForm(Me, mblnDirty) = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        Else
            mblnDirty = Modified.No
            Me.Close()
        End If
    End Sub
End Class
