''' <summary>
''' A Windows Forms editor for the detail rows of one formula code, shown in a grid with
''' opening-balance and total text boxes. The caller sets sFinFormulaCode and calls
''' gf_IntializeForm, then reads blnSchedule after the form closes to see whether a save happened. A
''' single business object does all loading, total recomputation, lookup setup and saving. Cell
''' edits set the dirty flag, and the dirty flag decides whether closing prompts the user to save.
''' </summary>
Public Class M_ShareOfFormulaDetail

    Private pclsMShareOfFormulaDetail As New FMergeBusiness.clsMShareOfFormulaDetail
    ''' <summary>
    ''' Dirty flag. It is reset to NotModified after load, initialization, a discarded close or a
    ''' successful save. Every recompute that follows a grid edit sets it to Modified.
    ''' </summary>
    Private mblnDirty As FMergeBusiness.clsData.Modified
    Public sFinFormulaCode As String

    Public blnSchedule As Boolean = False       ' Checks if Saved
    ''' <summary>
    ''' Passed to both initialization and save. This form never assigns it directly.
    ''' </summary>
    Private iFinYearCode As Integer

    Private Sub M_ShareOfFormulaDetail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pclsMShareOfFormulaDetail.gf_ClearForm(Me)
        blnSchedule = False
        mblnDirty = FMergeBusiness.clsData.Modified.NotModified

    End Sub

    Private Sub M_ShareOfFormulaDetail_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        'CHECK FOR FILE VIEWING RIGHTS HERE
        If (FMergeBusiness.clsData.gf_ValidateAllowViewForm("EntityProfile", FMergeBusiness.clsData.UserGroupId, False) = False) Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when loading and the first total computation both finish; after a caught
    ''' exception the result keeps the Boolean default of False.
    ''' </summary>
    Public Function gf_IntializeForm() As Boolean

        Try
            With pclsMShareOfFormulaDetail
                .gf_IntializeForm(sFinFormulaCode, txtOpeningNCICOI, txtOpeningNCIGoodwill, txtOpeningAssociatesGoodwill, _
                                  txtOpeningPostAcqReserve, txtOpeningGainRemeasurement, dgvDetails, iFinYearCode, _
                                  txtOpeningNCIVariance, txtOpeningAssociateVariance, txtOpenAssoCOI)


                ' Totals are computed right after loading so the total boxes match the grid before
                ' any edit.
                .gf_ReComputeAccumulatedAmount(dgvDetails, txtOpeningNCICOI, txtOpeningNCIGoodwill, txtOpeningAssociatesGoodwill, _
                                               txtOpeningPostAcqReserve, txtOpeningGainRemeasurement, txtTotalNCICOI, txtTotalNCIGoodwill, txtTotalAssoicatesGoodwill, _
                                               txtTotalPostAcqReserve, txtTotalGainRemeasurement, txtOpeningNCIVariance, txtOpeningAssociateVariance, txtTotalNCIVariance, _
                                               txtTotalAssociateVariance, txtOpenAssoCOI, txtTotalAssoCOI)

            End With
            blnSchedule = False
            mblnDirty = FMergeBusiness.clsData.Modified.NotModified
            gf_IntializeForm = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        Try
            ' With no selected cell there is no column to prepare a lookup for, so the edit is
            ' cancelled.
            If dgvDetails.SelectedCells.Count > 0 Then
                pclsMShareOfFormulaDetail.gf_DatagridLookupColumn(dgvDetails, dgvDetails.SelectedCells(0).ColumnIndex)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit

        ' The selected cell is used, not e.ColumnIndex or e.RowIndex, so nothing happens when no
        ' cell is selected.
        If dgvDetails.SelectedCells.Count > 0 Then

            dgvDetails.SelectedCells(0).ErrorText = ""

            With pclsMShareOfFormulaDetail

                .gf_ReComputeAccumulatedAmount(dgvDetails, txtOpeningNCICOI, txtOpeningNCIGoodwill, txtOpeningAssociatesGoodwill, _
                                               txtOpeningPostAcqReserve, txtOpeningGainRemeasurement, txtTotalNCICOI, txtTotalNCIGoodwill, txtTotalAssoicatesGoodwill, _
                                               txtTotalPostAcqReserve, txtTotalGainRemeasurement, txtOpeningNCIVariance, txtOpeningAssociateVariance, txtTotalNCIVariance, _
                                               txtTotalAssociateVariance, txtOpenAssoCOI, txtTotalAssoCOI)

            End With
            ' This is set even if the value did not change. Because CellLeave also lands here,
            ' just moving between cells marks the form modified.
            mblnDirty = FMergeBusiness.clsData.Modified.Modified
        End If

    End Sub

    Private Sub dgvDetails_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellLeave
        dgvDetails_CellEndEdit(sender, e)
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        ' A Yes answer routes through save-and-close. If that save fails or is blocked, the form
        ' stays open with its edits.
        If FMergeBusiness.clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        Else
            blnSchedule = False
            mblnDirty = FMergeBusiness.clsData.Modified.NotModified
            Me.Close()
        End If

    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        ' Both the permission check and the year-lock check must pass before anything is written.
        ' Either failure leaves the form open and its flags unchanged.
        If FMergeBusiness.clsData.gf_ValidateAllowSaveForm("EntityProfile", FMergeBusiness.clsData.UserGroupId) = False Then
            Exit Sub
        End If

        If FMergeBusiness.clsData.gf_ValidateYearLock = False Then
            Exit Sub
        End If

        ' blnSchedule becomes True only on this path, so the caller can tell a real save from a
        ' discarded close.
        If pclsMShareOfFormulaDetail.gf_SaveRecord(sFinFormulaCode, iFinYearCode, dgvDetails, Me.Name) = True Then

            mblnDirty = FMergeBusiness.clsData.Modified.NotModified
            blnSchedule = True
            Me.Close()
        End If

    End Sub

End Class
