''' <summary>
''' Setup form for excluded note templates; loading, checking and saving are delegated to
''' clsM_NotesExcludeTemplate.
''' </summary>
Public Class M_NotesExcludeTemplate

#Region "Local variables"

    ''' <summary>
    ''' Class for main function
    ''' </summary>
    Dim pclsM_NotesExcludeTemplate As New clsM_NotesExcludeTemplate

    ''' <summary>
    ''' Flag data modified
    ''' </summary>
    Dim mblnDirty As FMergeBusiness.clsData.Modified

    ''' <summary>
    ''' Error handling
    ''' </summary>
    Dim objError As New ErrorProvider

#End Region

#Region "Event handles"

    ''' <summary>
    ''' Handles the Load event of the M_NotesExcludeTemplate form.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub M_NotesExcludeTemplate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        With pclsM_NotesExcludeTemplate
            .gf_IntializeForm(Me.dgvExcludeTemplate, Me.chkShowAll)
        End With

        ' Reset after initialising so that a grid fill which raises CellValueChanged does not
        ' leave the form marked as modified.
        Me.mblnDirty = FMergeBusiness.clsData.Modified.No

    End Sub

    ''' <summary>
    ''' Handles the CellValueChanged event of the dgvExcludeTemplate control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.Windows.Forms.DataGridViewCellEventArgs" /> instance containing the event data.</param>
    Private Sub dgvExcludeTemplate_CellValueChanged(ByVal sender As System.Object, _
                                                    ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvExcludeTemplate.CellValueChanged

        Me.mblnDirty = FMergeBusiness.clsData.Modified.Yes

    End Sub

    ''' <summary>
    ''' Handles the ToolBarbtnSaveNClose_Click event of the tlbBsForm control.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        With pclsM_NotesExcludeTemplate
            ' The form closes only when both validation and saving succeed; otherwise the choices
            ' stay on screen.
            If .gf_Validate(Me.objError, Me.dgvExcludeTemplate, Me.chkShowAll) Then
                If .gf_SaveRecord(Me.dgvExcludeTemplate) Then
                    Me.Close()
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Handles the ToolBarbtnClose_Click event of the tlbBsForm control.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        If FMergeBusiness.clsData.gf_CloseForm(Me.mblnDirty) = _
            Windows.Forms.DialogResult.Yes Then
            ' Saving goes through the same validate-and-save path, so the form stays open if
            ' either step fails.
            Me.tlbBsForm_ToolBarbtnSaveNClose_Click()
        Else
            ' Any result other than Yes closes without saving.
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Handles the CheckedChanged event of the chkShowAll control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkShowAll.CheckedChanged
        Try
            With pclsM_NotesExcludeTemplate
                ' If the reload throws, the grid keeps its earlier contents and the error is
                ' shown to the user.
                .gf_IntializeForm(Me.dgvExcludeTemplate, Me.chkShowAll)
            End With
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, Me.Text, _
                System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try

    End Sub

#End Region

End Class
