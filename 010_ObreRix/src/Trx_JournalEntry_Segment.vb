' Lets the user pick business, location and asset segments for a journal entry and edit per-row
' segment values in a detail grid, handing most of the work to one shared clsJournalEntrySegment
' instance. Load clears and initializes the three lookup combos and the grid. Shown then prefills
' them from sFinJournalCode and swaps grid IDs for display text. Combo edits re-run
' pf_cboTextChange against the grid and mark the form dirty, and cell edits run per-column
' validation. Close and save-and-close hide the form rather than close it, and they set the public
' blnSegmet flag that a caller can read.
Imports FMergeBusiness.clsData
Public Class Trx_JournalEntry_Segment
    Inherits bsFormSingle

    ''' <summary>
    ''' One instance serves every handler, so initialization, change handling, validation and record
    ''' lookup all go through the same object.
    ''' </summary>
    Dim pclsJournalSegment As New FMergeBusiness.clsJournalEntrySegment
    ''' <summary>
    ''' Set to Yes by any combo text change, and back to No after load, after a successful save, or
    ''' after closing without saving; gf_CloseForm uses it to decide whether to prompt.
    ''' </summary>
    Private mblnDirty As FMergeBusiness.clsData.Modified
    ''' <summary>
    ''' A private mdiMain created per form and used only for its ErrorProvider; the Disposed handler
    ''' disposes it with this form.
    ''' </summary>
    Dim fMdiForm As New mdiMain
    ''' <summary>
    ''' False after load, and True once the form is closed, hidden through Close, or saved.
    ''' </summary>
    Public blnSegmet As Boolean = False
    Public sFinJournalCode As String

    Private Sub Trx_JournalEntry_Segment_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub Trx_JournalEntry_Segment_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing by any route counts as finished, matching the toolbar paths that set the same
        ' flag.
        blnSegmet = True
    End Sub

    Public Sub Trx_JournalEntry_Segment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Clear form
        With pclsJournalSegment
            .gf_ClearForm(Me)
            ' Runs after the clear, so the initialized combos and grid are not wiped by it.
            .gf_IntializeForm(cboBusiness, cboLocation, cboAssests, dgvDetailsSegment)
        End With
        ' If clearing or initializing changes combo text, the TextChanged handlers set mblnDirty
        ' to Yes, so the dirty reset has to come after these calls.
        blnSegmet = False

        ' clear dirty flag
        mblnDirty = Modified.No
    End Sub

#Region "Business"

    Private Sub cboBusiness_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboBusiness.DataCompleteBinding
        cboLookUpBindingComplete(cboBusiness)
    End Sub

    Private Sub cboBusiness_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBusiness.TextChanged
        With pclsJournalSegment
            ' Clearing the error provider removes marks left by an earlier failed save once the
            ' user changes a selection.
            .pf_cboTextChange(cboBusiness, dgvDetailsSegment)
            mblnDirty = Modified.Yes
            fMdiForm.ErrorProvider.Clear()
        End With
    End Sub
#End Region

#Region "Location"
    Private Sub cboLocation_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLocation.DataCompleteBinding
        cboLookUpBindingComplete(cboLocation)
    End Sub

    Private Sub cboLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLocation.TextChanged

        With pclsJournalSegment
            .pf_cboTextChange(cboLocation, dgvDetailsSegment)
            mblnDirty = Modified.Yes
            fMdiForm.ErrorProvider.Clear()
        End With
    End Sub
#End Region

#Region "Asset"
    Private Sub cboAssests_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboAssests.DataCompleteBinding
        cboLookUpBindingComplete(cboAssests)
    End Sub

    Private Sub cboAssests_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAssests.TextChanged
        With pclsJournalSegment
            .pf_cboTextChange(cboAssests, dgvDetailsSegment)
            mblnDirty = Modified.Yes
            fMdiForm.ErrorProvider.Clear()
        End With

    End Sub
#End Region

    ''' <summary>
    ''' After a lookup binds, hides the ParameterType and ParameterID columns of its drop-down grid
    ''' so the user sees only the other columns.
    ''' </summary>
    Private Sub cboLookUpBindingComplete(ByRef cboLookUp As DrateTix.FMerge_LookUp)
        With cboLookUp.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' prompt for save
        If gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
            ' Save-and-close runs its own permission check and validation, and if either fails it
            ' exits before Hide, so the form stays open.
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()
        Else
            ' entry closed with no change or change but not saved
            'ok to go to call form
            dgvDetailsSegment_Deatil()
            blnSegmet = True
            Hide()

            ' reset dirty flag
            mblnDirty = Modified.No
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsJournalSegment

            ' Check if user allowed to save form based on the user group
            If Not gf_ValidateAllowSaveForm("JournalEntry", UserGroupId) Then Exit Sub

            'Validation
            If .gf_Validate(fMdiForm.ErrorProvider, cboBusiness, cboLocation, _
                            cboAssests, dgvDetailsSegment, lblBusiness, lblLocation, lblAssets) = False Then Exit Sub

            ' Reached only after permission and validation pass; hiding instead of closing keeps
            ' the controls' selections readable by the caller.
            mblnDirty = Modified.No
            blnSegmet = True
            ' pass user selections back to UI form

            Me.Hide()

        End With
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        With pclsJournalSegment

            'check if the user allowed to process this form
            'pass the entity name used in this form
            If Not gf_ValidateAllowProcessForm("JournalEntry", UserGroupId) Then Exit Sub

            'Load the business,location, asset when click referesh button

            .pf_cboTextChange(cboBusiness, dgvDetailsSegment)
            ' Runs change handling for all three combos, in the order business, assets, location,
            ' without marking the form dirty or clearing the error provider, unlike the
            ' TextChanged handlers.
            .pf_cboTextChange(cboAssests, dgvDetailsSegment)
            .pf_cboTextChange(cboLocation, dgvDetailsSegment)

            'Cleare ErrorText for the Amount colunm (viwing propose only )
            For i As Integer = 0 To dgvDetailsSegment.Rows.Count - 1
                ' Columns 9 to 11 are addressed by index, so reordering grid columns changes which
                ' cells lose their error text; cell values are untouched.
                dgvDetailsSegment.Rows(i).Cells(9).ErrorText = ""
                dgvDetailsSegment.Rows(i).Cells(10).ErrorText = ""
                dgvDetailsSegment.Rows(i).Cells(11).ErrorText = ""
            Next
        End With
    End Sub

    Private Sub dgvDetailsSegment_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetailsSegment.CellEndEdit

        ' validate assets and location data if entered
        With dgvDetailsSegment
            ' Validation uses the first selected cell's column rather than e.ColumnIndex, and
            ' nothing is validated when no cell is selected.
            If .SelectedCells.Count > 0 Then

                .SelectedCells(0).ErrorText = "" 'Reset message

                'Validation
                pclsJournalSegment.gf_Validate(cboBusiness, cboLocation, cboAssests, dgvDetailsSegment, _
                                                lblBusiness, lblLocation, lblAssets, .SelectedCells(0).ColumnIndex)

            End If
        End With

    End Sub

    Private Sub dgvDetailsSegment_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetailsSegment.CellLeave
        ' Leaving a cell runs the same validation as ending an edit, so a cell is checked even
        ' when it was not edited.
        dgvDetailsSegment_CellEndEdit(sender, e)
    End Sub

    Private Sub Trx_JournalEntry_Segment_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            ' In VB string comparison Nothing equals "", so an unset code also skips the prefill.
            If sFinJournalCode <> "" Then
                ' Only the business lookup omits the third argument; location and assets pass
                ' True. Setting Text fires the combo's TextChanged handler when the text actually
                ' changes, so a prefilled form can open with mblnDirty set to Yes and prompt on
                ' close.
                cboBusiness.Text = cboBusiness.ReturnID(pclsJournalSegment.gf_RetrieveRecord(sFinJournalCode, "Industry"), "ParameterID")
                cboLocation.Text = cboLocation.ReturnID(pclsJournalSegment.gf_RetrieveRecord(sFinJournalCode, "Location", True), "ParameterID")
                cboAssests.Text = cboAssests.ReturnID(pclsJournalSegment.gf_RetrieveRecord(sFinJournalCode, "Assets", True), "ParameterID")

                dgvDetailsSegment_Deatil()

            End If

        Catch ex As Exception
            ' A failure partway leaves whatever was already filled and keeps the form open after
            ' the message.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Makes six gf_RetrieveRecord calls per row, all keyed on sFinJournalCode and the row's first
    ''' cell, so a 10-row grid makes 60 calls; column names must match exactly, including "Asssts".
    ''' </summary>
    Private Sub dgvDetailsSegment_Deatil()

        For i As Integer = 0 To dgvDetailsSegment.Rows.Count - 1
            With dgvDetailsSegment.Rows(i)
                'Change value from Id to text (viewing propose only)
                .Cells("Business").Value = pclsJournalSegment.gf_RetrieveRecord(sFinJournalCode, "Industry", False, .Cells(0).Value)
                'hold id (updating propose only)
                .Cells("Business").Tag = pclsJournalSegment.gf_RetrieveRecord(sFinJournalCode, "Industry", False, .Cells(0).Value, True)

                'Change value from Id to text
                .Cells("Location").Value = pclsJournalSegment.gf_RetrieveRecord(sFinJournalCode, "Location", False, .Cells(0).Value)
                'hold id (updating propose only)
                .Cells("Location").Tag = pclsJournalSegment.gf_RetrieveRecord(sFinJournalCode, "Location", False, .Cells(0).Value, True)

                'Change value from Id to text
                .Cells("Asssts").Value = pclsJournalSegment.gf_RetrieveRecord(sFinJournalCode, "Assets", False, .Cells(0).Value)
                'hold id (updating propose only)
                .Cells("Asssts").Tag = pclsJournalSegment.gf_RetrieveRecord(sFinJournalCode, "Assets", False, .Cells(0).Value, True)

            End With
        Next
    End Sub

End Class
