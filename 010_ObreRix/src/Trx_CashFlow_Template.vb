' Edits cash-flow templates on a Windows form. A summary grid lists saved templates, and a details
' tab holds a code, a description, a main and sub category pair, a group or entity choice, a
' header and transaction description pair, and four line grids. Lookups cascade: the main category
' refills the sub category, and the sub category refills the header and transaction description.
' Group and entity exclude each other, and the four grids are enabled only while those chains hold
' values. Edits set the mblnDirty flag, which the close, leave-details and navigate prompts
' consult before saving through the template business object or discarding. Every save runs the
' security check, two validations and gf_SaveRecord in that order, then resets the form with
' gf_ClearForm, gf_IntializeForm and the local ClearForm.
Imports DrateTix
Imports FMergeBusiness.clsCashFlowTemplate
Imports FMergeBusiness.clsCashFlowStatement
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError

Public Class Trx_CashFlow_Template
    Inherits bsForm
    ''' <summary>
    ''' Template business object used for form setup, validation, save, retrieve, delete and
    ''' clearing of this form's controls.
    ''' </summary>
    Private pclsCashFlowTemplate As New FMergeBusiness.clsCashFlowTemplate
    ''' <summary>
    ''' Statement business object that refills the cascading lookups, prepares per-grid lookup
    ''' columns before editing, and recomputes grid totals and account descriptions.
    ''' </summary>
    Private pclsCashFlowStatement As New FMergeBusiness.clsCashFlowStatement
    ''' <summary>
    ''' Dirty flag handed to the close and navigate prompts. Edit handlers set it to Modified.Yes;
    ''' load, save, discard and reset set it back to Modified.No.
    ''' </summary>
    Private mblnDirty As FMergeBusiness.clsData.Modified
    ''' <summary>
    ''' Private main-window instance whose ErrorProvider receives validation errors. It is disposed
    ''' together with this form in the Disposed handler.
    ''' </summary>
    Private fMdiForm As New mdiMain
    ''' <summary>
    ''' Code of the template shown in the details tab. An empty string means a new record. Save,
    ''' validation and delete all receive it.
    ''' </summary>
    Dim sFinTemplateCode As String
    ''' <summary>
    ''' Index in the summary grid of the loaded record. NavigateUp and NavigateDown move from it and
    ''' change it only after a successful retrieve.
    ''' </summary>
    Dim iCurRow As Integer
    ''' <summary>
    ''' Value passed to gf_DeleteInfo. RetrieveFormData sets it to 1 once a record is loaded; every
    ''' reset puts it back to 0.
    ''' </summary>
    Dim intDeleteDirty As Integer
    ''' <summary>
    ''' Set to 1 while the close button runs and on FormClosed, so tabpDetails_Leave skips its save
    ''' prompt during closing. The close button sets it back to 0 when done.
    ''' </summary>
    Dim intClickTime As Integer
    ''' <summary>
    ''' When True, double-clicking a summary row stores that row's code in
    ''' sUseRecuringFinTemplateCode and hides the form instead of loading the record.
    ''' </summary>
    Public blnUseRecuring As Boolean = False
    ''' <summary>
    ''' Code picked in that mode, read after the form hides. ClearForm, Add, navigation and
    ''' FormClosed all empty it so a stale code is not returned.
    ''' </summary>
    Public sUseRecuringFinTemplateCode As String

    Private dsData As New DataGridView
    ''' <summary>
    ''' Filter label text of the summary grid. It is captured when a record is opened or the details
    ''' tab is selected, and re-applied when returning to the summary tab.
    ''' </summary>
    Private lFilter As String
    ''' <summary>
    ''' DataTable behind the summary grid; its DefaultView.RowFilter is rebuilt from lFilter.
    ''' </summary>
    Private dtTable As DataTable

    ''' <summary>
    ''' Releases the private main-window instance when this form is disposed.
    ''' </summary>
    Private Sub Trx_CashFlow_Template_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

#Region " Form "
    ''' <summary>
    ''' Marks the form as closing and empties the picked code, so a reader after close gets an empty
    ''' string.
    ''' </summary>
    Private Sub Trx_CashFlow_Template_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        intClickTime = 1
        Me.sUseRecuringFinTemplateCode = ""
    End Sub

    ''' <summary>
    ''' Applies field max lengths and fills lookups and grids through the template object, then
    ''' resets to a blank record. The sub category and all four grids start disabled until the
    ''' lookups above them get values.
    ''' </summary>
    Private Sub Trx_CashFlow_Template_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        With pclsCashFlowTemplate
            .gf_SetMaxlength(Me, "Trx_CashFlow_TemplateMain")
            .gf_IntializeForm(Me.dgvSummary, Me.cboMainCat, Me.cboSubCat, Me.dgvCashFlowMovement _
            , dgvTransferInOut, Me.dgvNonCashIncome, Me.cboCashFlowHeader, Me.cboTransactionDesc _
            , Me.cboGroup, Me.cboEntity, Me.dgvMIAcqDisp)
        End With
        ClearForm()
        ' Must follow ClearForm, because clearing grid rows raises RowsRemoved and those handlers
        ' set the flag to Modified.Yes.
        Me.mblnDirty = False
        ' The category, group and entity TextChanged handlers enable these controls again once
        ' values are chosen.
        Me.cboSubCat.Enabled = False
        Me.txtCode.Focus()
        Me.dgvCashFlowMovement.Enabled = False
        Me.dgvTransferInOut.Enabled = False
        Me.dgvNonCashIncome.Enabled = False
        Me.dgvMIAcqDisp.Enabled = False
    End Sub

    ''' <summary>
    ''' The view permission for CashFlowTrans is checked once the form is shown; without it the form
    ''' closes right away.
    ''' </summary>
    Private Sub Trx_CashFlow_Template_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If Not gf_ValidateAllowViewForm("CashFlowTrans", UserGroupId) Then Me.Close()
    End Sub
#End Region

#Region " cboGroup/Entity "
    ''' <summary>
    ''' Hides the group lookup's internal code column and relabels and sizes the description column
    ''' after the lookup grid binds.
    ''' </summary>
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With Me.cboGroup.frmLookUpDGV.dgvLookUp
            .Columns.Item("Fin_Entity_Main_Code").Visible = False
            .Columns.Item("Description").HeaderText = "Subsidiary"
            .Columns.Item("Description").Width = 105
        End With
    End Sub
    ''' <summary>
    ''' Group and entity are mutually exclusive: a non-empty group clears and locks the entity, and
    ''' the four grids are enabled only while a group is set.
    ''' </summary>
    Private Sub cboGroup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        ' For strings, > "" is true for any non-empty text. Clearing the entity runs
        ' cboEntity_TextChanged, which disables the grids and enables the group; the branch below
        ' then sets the final state, so it must stay after this line.
        If Me.cboGroup.Text > "" Then Me.cboEntity.Text = ""
        If Me.cboGroup.Text.Trim = "" Then
            Me.cboEntity.Enabled = True
            Me.dgvCashFlowMovement.Enabled = False
            Me.dgvTransferInOut.Enabled = False
            Me.dgvNonCashIncome.Enabled = False
            Me.dgvMIAcqDisp.Enabled = False
        Else
            Me.cboEntity.Enabled = False
            Me.dgvCashFlowMovement.Enabled = True
            Me.dgvTransferInOut.Enabled = True
            Me.dgvNonCashIncome.Enabled = True
            Me.dgvMIAcqDisp.Enabled = True
        End If

        Me.mblnDirty = Modified.Yes

    End Sub
    ''' <summary>
    ''' Asks the lookup for the Fin_Entity_Main_Code of its current text. An empty result is treated
    ''' as no matching entity: the error icon is set and focus returns to the box.
    ''' </summary>
    Private Sub cboGroup_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboGroup.Validating
        Dim strCode As String
        ' ErrorProvider.Clear removes the icons of every control on that provider, not only this
        ' box.
        mdiMain.ErrorProvider.Clear()
        strCode = Me.cboGroup.Text("Fin_Entity_Main_Code")
        If strCode = "" Then
            mdiMain.ErrorProvider.SetError(cboGroup, resourcesError.GetString("EnityNotFound"))
            Me.cboGroup.Focus()
        End If
    End Sub
    '------------
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With Me.cboEntity.frmLookUpDGV.dgvLookUp
            .Columns.Item("Fin_Entity_Main_Code").Visible = False
            .Columns.Item("Description").HeaderText = "Subsidiary"
            .Columns.Item("Description").Width = 105
        End With
    End Sub
    ''' <summary>
    ''' Mirror of cboGroup_TextChanged with the roles swapped. Clearing the group here runs the
    ''' group handler first, and the branch below then decides the grid state.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        If Me.cboEntity.Text > "" Then Me.cboGroup.Text = ""
        If Me.cboEntity.Text.Trim = "" Then
            Me.cboGroup.Enabled = True
            Me.dgvCashFlowMovement.Enabled = False
            Me.dgvTransferInOut.Enabled = False
            Me.dgvNonCashIncome.Enabled = False
            Me.dgvMIAcqDisp.Enabled = False
        Else
            Me.cboGroup.Enabled = False
            Me.dgvCashFlowMovement.Enabled = True
            Me.dgvTransferInOut.Enabled = True
            Me.dgvNonCashIncome.Enabled = True
            Me.dgvMIAcqDisp.Enabled = True
        End If
        Me.mblnDirty = Modified.Yes
    End Sub
    ''' <summary>
    ''' Same check as cboGroup_Validating, applied to the entity lookup.
    ''' </summary>
    Private Sub cboEntity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntity.Validating
        Dim strCode As String
        mdiMain.ErrorProvider.Clear()
        strCode = Me.cboEntity.Text("Fin_Entity_Main_Code")
        If strCode = "" Then
            mdiMain.ErrorProvider.SetError(cboEntity, resourcesError.GetString("EnityNotFound"))
            Me.cboEntity.Focus()
        End If
    End Sub
#End Region

#Region " cboMainCat/cboSubCat "
    Private Sub cboMainCat_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMainCat.DataCompleteBinding
        With Me.cboMainCat.frmLookUpDGV.dgvLookUp
            .Columns.Item("Fin_MainCategoryCode").Visible = False
            .Columns.Item("MainCategoryCode").HeaderText = "Code"
            .Columns.Item("Description").HeaderText = "Description"
            .Columns.Item("Description").Width = 105
        End With
    End Sub
    ''' <summary>
    ''' Refills the sub-category lookup for the new main category. A sub-category text that
    ''' gf_CheckSubText rejects for this main category is dropped, so a mismatched pair cannot
    ''' remain. The sub category is enabled only while a main category is entered.
    ''' </summary>
    Private Sub cboMainCat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMainCat.TextChanged
        Call pclsCashFlowStatement.gf_SubCat(Me.cboMainCat, Me.cboSubCat)
        If Me.cboSubCat.Text.Trim <> "" Then
            If Not pclsCashFlowTemplate.gf_CheckSubText(Me.cboMainCat, Me.cboSubCat) Then
                ' Clearing the text raises cboSubCat_TextChanged, which disables the four grids
                ' because the pair is now incomplete.
                Me.cboSubCat.Text = ""
            End If
        End If
        If Me.cboMainCat.Text.Trim = "" Then
            Me.cboSubCat.Enabled = False
        Else
            Me.cboSubCat.Enabled = True
        End If
        Me.mblnDirty = Modified.Yes
    End Sub
    ''' <summary>
    ''' Validates the main category code, then reruns the TextChanged logic so the sub-category list
    ''' and its enabled state match the final text, even when no change event fired.
    ''' </summary>
    Private Sub cboMainCat_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboMainCat.Validating
        Dim strCode As String
        mdiMain.ErrorProvider.Clear()
        strCode = Me.cboMainCat.Text("Fin_MainCategoryCode")
        If strCode = "" Then
            mdiMain.ErrorProvider.SetError(cboMainCat, resourcesError.GetString("MainCategoryNotFound"))
            Me.cboMainCat.Focus()
        End If
        Call cboMainCat_TextChanged(sender, e)
    End Sub
    '------------
    Private Sub cboSubCat_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSubCat.DataCompleteBinding
        With Me.cboSubCat.frmLookUpDGV.dgvLookUp
            .Columns.Item("Fin_SubCategoryCode").Visible = False
            .Columns.Item("SubCategoryCode").HeaderText = "Code"
            .Columns.Item("Description").HeaderText = "Description"
            .Columns.Item("Description").Width = 105
        End With
    End Sub
    ''' <summary>
    ''' The grids are editable only while both categories have text, and then the header and
    ''' transaction lookups are refilled for the sub category. The group and entity handlers toggle
    ''' the same grids, so whichever handler runs last decides their state.
    ''' </summary>
    Private Sub cboSubCat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSubCat.TextChanged
        If Me.cboSubCat.Text.Trim <> "" And Me.cboMainCat.Text.Trim <> "" Then
            Me.dgvCashFlowMovement.Enabled = True
            Me.dgvTransferInOut.Enabled = True
            Me.dgvNonCashIncome.Enabled = True
            Me.dgvMIAcqDisp.Enabled = True
            Call pclsCashFlowStatement.gf_TransHeader(Me.cboCashFlowHeader, Me.cboTransactionDesc, Me.cboSubCat)
        Else
            Me.dgvCashFlowMovement.Enabled = False
            Me.dgvTransferInOut.Enabled = False
            Me.dgvNonCashIncome.Enabled = False
            Me.dgvMIAcqDisp.Enabled = False
        End If
        Me.mblnDirty = Modified.Yes
    End Sub
    ''' <summary>
    ''' An empty Fin_SubCategoryCode from the lookup is treated as not found: the error icon is set
    ''' and focus returns.
    ''' </summary>
    Private Sub cboSubCat_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboSubCat.Validating
        Dim strCode As String
        mdiMain.ErrorProvider.Clear()
        strCode = Me.cboSubCat.Text("Fin_SubCategoryCode")
        If strCode = "" Then
            mdiMain.ErrorProvider.SetError(cboSubCat, resourcesError.GetString("SubCategoryNotFound"))
            Me.cboSubCat.Focus()
        End If
    End Sub
#End Region

#Region " cboCashFlowHeader "
    ''' <summary>
    ''' Both code columns are hidden, so the header lookup shows only the description.
    ''' </summary>
    Private Sub cboCashFlowHeader_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboCashFlowHeader.DataCompleteBinding
        With Me.cboCashFlowHeader.frmLookUpDGV.dgvLookUp
            .Columns.Item("Fin_HeaderCode").Visible = False
            .Columns.Item("HeaderCode").Visible = False
            .Columns.Item("Description").HeaderText = "Description"
            .Columns.Item("Description").Width = 105
        End With
    End Sub
    ''' <summary>
    ''' Empties the transaction description before refilling it for the new header, so a description
    ''' from the previous header is not kept. It is enabled only while a header is entered.
    ''' </summary>
    Private Sub cboCashFlowHeader_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCashFlowHeader.TextChanged
        Me.cboTransactionDesc.Text = ""
        Call pclsCashFlowStatement.gf_TransHeader(Me.cboCashFlowHeader, Me.cboTransactionDesc, Me.cboSubCat)

        If Me.cboCashFlowHeader.Text.Trim = "" Then
            Me.cboTransactionDesc.Enabled = False
        Else
            Me.cboTransactionDesc.Enabled = True
        End If
        Me.mblnDirty = Modified.Yes
    End Sub
#End Region

#Region " cboTransactionDesc "
    ''' <summary>
    ''' Hides both code columns of the transaction description lookup, leaving only the description.
    ''' </summary>
    Private Sub cboTransactionDesc_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTransactionDesc.DataCompleteBinding
        With Me.cboTransactionDesc.frmLookUpDGV.dgvLookUp
            .Columns.Item("Fin_TransactionHeaderCode").Visible = False
            .Columns.Item("TransactionHeaderCode").Visible = False
            .Columns.Item("Description").HeaderText = "Description"
            .Columns.Item("Description").Width = 105
        End With
    End Sub
    ''' <summary>
    ''' An empty Fin_HeaderCode is treated as an unknown header; the error icon is set and focus
    ''' returns.
    ''' </summary>
    Private Sub cboCashFlowHeader_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboCashFlowHeader.Validating
        Dim strCode As String
        mdiMain.ErrorProvider.Clear()
        strCode = Me.cboCashFlowHeader.Text("Fin_HeaderCode")
        If strCode = "" Then
            mdiMain.ErrorProvider.SetError(cboCashFlowHeader, resourcesError.GetString("CashFlowNotFound"))
            Me.cboCashFlowHeader.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Local reset used alongside gf_ClearForm: it empties both template codes, clears the four
    ''' line grids and shows the movement tab. Rows.Clear raises RowsRemoved, which marks the form
    ''' dirty, so callers assign mblnDirty after calling this. The Count checks skip the clear and
    ''' refresh on grids that are already empty.
    ''' </summary>
    Private Sub ClearForm()
        Me.sFinTemplateCode = ""
        Me.sUseRecuringFinTemplateCode = ""
        If Me.dgvCashFlowMovement.Rows.Count > 0 Then
            Me.dgvCashFlowMovement.Rows.Clear()
            Me.dgvCashFlowMovement.Refresh()
        End If

        If Me.dgvTransferInOut.Rows.Count > 0 Then
            Me.dgvTransferInOut.Rows.Clear()
            Me.dgvTransferInOut.Refresh()
        End If

        If Me.dgvNonCashIncome.Rows.Count > 0 Then
            Me.dgvNonCashIncome.Rows.Clear()
            Me.dgvNonCashIncome.Refresh()
        End If

        If Me.dgvMIAcqDisp.Rows.Count > 0 Then
            Me.dgvMIAcqDisp.Rows.Clear()
            Me.dgvMIAcqDisp.Refresh()
        End If

        Me.tabCashFlow.SelectTab("tabpCashFlowMovement")
    End Sub
#End Region

#Region " DataGridView Event "
    ''' <summary>
    ''' Before a movement cell enters edit mode, gf_MovementDatagridLookupColumn receives the sub
    ''' category, the selected column index and the Tag of the current row's first cell. With no
    ''' selected cell, the edit is cancelled.
    ''' </summary>
    Private Sub dgvCashFlowMovement_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvCashFlowMovement.CellBeginEdit
        If Me.dgvCashFlowMovement.SelectedCells.Count > 0 Then
            Call pclsCashFlowStatement.gf_MovementDatagridLookupColumn(Me.cboSubCat, Me.dgvCashFlowMovement _
            , Me.dgvCashFlowMovement.SelectedCells(0).ColumnIndex, Me.dgvCashFlowMovement.CurrentRow.Cells(0).Tag)
        Else
            e.Cancel = True
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Shared by CellEndEdit, CellLeave and CellValueChanged. Column 2 is rewritten as a
    ''' whole-number string: IsDBNumberNull yields a Double and ToString("N0") rounds and groups it,
    ''' so 1234.6 becomes "1,235" under an en-US culture. Setting Value raises CellValueChanged,
    ''' which runs this handler again, and the total in txtCashFlowTotal is then recomputed.
    ''' </summary>
    Private Sub dgvCashFlowMovement_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCashFlowMovement.CellEndEdit
        If (Me.dgvCashFlowMovement.SelectedCells.Count) > 0 Then
            Me.dgvCashFlowMovement.SelectedCells.Item(0).ErrorText = ""
            ' RowIndex -1 is the column header row, which has nothing to format or total.
            If e.RowIndex > -1 Then
                Dim dbcValue As DataGridViewCell
                Dim dblValue As Double
                If e.ColumnIndex = 2 Then
                    dbcValue = Me.dgvCashFlowMovement.Rows.Item(e.RowIndex).Cells(e.ColumnIndex)
                    dblValue = FMergeBusiness.clsExtended.IsDBNumberNull(Me.dgvCashFlowMovement.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                    dbcValue.Value = dblValue.ToString("N0")
                End If
                Call pclsCashFlowStatement.gf_TotalDebitCredit(Me.dgvCashFlowMovement, Me.txtCashFlowTotal)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Leaving a cell reruns the formatting and total, so they hold even when the cell was only
    ''' visited.
    ''' </summary>
    Private Sub dgvCashFlowMovement_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCashFlowMovement.CellLeave
        Call dgvCashFlowMovement_CellEndEdit(sender, e)
    End Sub
    ''' <summary>
    ''' Runs the same formatting and total on every value change, then marks the form dirty.
    ''' </summary>
    Private Sub dgvCashFlowMovement_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCashFlowMovement.CellValueChanged
        Call dgvCashFlowMovement_CellEndEdit(sender, e)
        Me.mblnDirty = Modified.Yes
    End Sub
    ''' <summary>
    ''' Deleting line rows counts as an edit; ClearForm also triggers this.
    ''' </summary>
    Private Sub dgvCashFlowMovement_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvCashFlowMovement.RowsRemoved
        Me.mblnDirty = Modified.Yes
    End Sub

    ''' <summary>
    ''' Only the grid and the selected column are passed here; unlike the movement grid, no category
    ''' or row Tag is used.
    ''' </summary>
    Private Sub dgvTransferInOut_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvTransferInOut.CellBeginEdit
        If Me.dgvTransferInOut.SelectedCells.Count > 0 Then
            Call pclsCashFlowStatement.gf_TrasferDatagridLookupColumn(Me.dgvTransferInOut, Me.dgvTransferInOut.SelectedCells(0).ColumnIndex)
        Else
            e.Cancel = True
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Same column-2 formatting as the movement grid. The total goes to txtTransferTotal, and the
    ''' account description follows.
    ''' </summary>
    Private Sub dgvTransferInOut_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTransferInOut.CellEndEdit
        If (Me.dgvTransferInOut.SelectedCells.Count) > 0 Then
            Me.dgvTransferInOut.SelectedCells.Item(0).ErrorText = ""
            If e.RowIndex > -1 Then
                Dim dbcValue As DataGridViewCell
                Dim dblValue As Double
                If e.ColumnIndex = 2 Then
                    dbcValue = Me.dgvTransferInOut.Rows.Item(e.RowIndex).Cells(e.ColumnIndex)
                    dblValue = FMergeBusiness.clsExtended.IsDBNumberNull(Me.dgvTransferInOut.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                    dbcValue.Value = dblValue.ToString("N0")
                End If
                With pclsCashFlowStatement
                    .gf_TotalDebitCredit(Me.dgvTransferInOut, Me.txtTransferTotal)
                    ' The description is refreshed after the total, for the edited column
                    ' (e.ColumnIndex), whatever the selection.
                    .gf_GetChartOfAccDesc(Me.dgvTransferInOut, e.ColumnIndex)
                End With
            End If
        End If

    End Sub
    ''' <summary>
    ''' Visiting a transfer cell reapplies formatting, total and description through the end-edit
    ''' handler.
    ''' </summary>
    Private Sub dgvTransferInOut_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTransferInOut.CellLeave
        Call dgvTransferInOut_CellEndEdit(sender, e)
    End Sub
    Private Sub dgvTransferInOut_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTransferInOut.CellValueChanged
        Call dgvTransferInOut_CellEndEdit(sender, e)
        Me.mblnDirty = Modified.Yes
    End Sub
    Private Sub dgvTransferInOut_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvTransferInOut.RowsRemoved
        Me.mblnDirty = Modified.Yes
    End Sub

    ''' <summary>
    ''' Prepares the lookup for the selected non-cash income column before editing; with no
    ''' selection, the edit is cancelled.
    ''' </summary>
    Private Sub dgvNonCashIncome_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvNonCashIncome.CellBeginEdit
        If Me.dgvNonCashIncome.SelectedCells.Count > 0 Then
            Call pclsCashFlowStatement.gf_IncomeExpenditureDatagridLookupColumn(Me.dgvNonCashIncome, Me.dgvNonCashIncome.SelectedCells(0).ColumnIndex)
        Else
            e.Cancel = True
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Same formatting as the other grids. The total goes to txtIncomeTotal, then
    ''' gf_GetChartOfAccDesc refreshes the description for the edited column.
    ''' </summary>
    Private Sub dgvNonCashIncome_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvNonCashIncome.CellEndEdit
        If (Me.dgvNonCashIncome.SelectedCells.Count) > 0 Then
            Me.dgvNonCashIncome.SelectedCells.Item(0).ErrorText = ""
            If e.RowIndex > -1 Then
                Dim dbcValue As DataGridViewCell
                Dim dblValue As Double
                If e.ColumnIndex = 2 Then
                    dbcValue = Me.dgvNonCashIncome.Rows.Item(e.RowIndex).Cells(e.ColumnIndex)
                    dblValue = FMergeBusiness.clsExtended.IsDBNumberNull(Me.dgvNonCashIncome.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                    dbcValue.Value = dblValue.ToString("N0")
                End If
                With pclsCashFlowStatement
                    .gf_TotalDebitCredit(Me.dgvNonCashIncome, Me.txtIncomeTotal)
                    .gf_GetChartOfAccDesc(Me.dgvNonCashIncome, e.ColumnIndex)
                End With
            End If
        End If

    End Sub
    Private Sub dgvNonCashIncome_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvNonCashIncome.CellLeave
        Call dgvNonCashIncome_CellEndEdit(sender, e)
    End Sub
    Private Sub dgvNonCashIncome_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvNonCashIncome.CellValueChanged
        Call dgvNonCashIncome_CellEndEdit(sender, e)
        Me.mblnDirty = Modified.Yes
    End Sub
    Private Sub dgvNonCashIncome_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvNonCashIncome.RowsRemoved
        Me.mblnDirty = Modified.Yes
    End Sub

    ''' <summary>
    ''' This grid's lookup depends on the main category rather than the sub category; the fourth
    ''' argument is passed as False.
    ''' </summary>
    Private Sub dgvMIAcqDisp_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvMIAcqDisp.CellBeginEdit
        With Me.dgvMIAcqDisp
            If .SelectedCells.Count > 0 Then
                Call pclsCashFlowStatement.gf_MIAcqDispDatagridLookupColumn(Me.dgvMIAcqDisp, Me.cboMainCat, Me.dgvMIAcqDisp.SelectedCells(0).ColumnIndex, False)
            Else
                e.Cancel = True
                Exit Sub
            End If
        End With
    End Sub
    ''' <summary>
    ''' Formats column 2, recomputes txMIAcqDispTotal and refreshes the description with
    ''' gf_GetMiAcqDispDesc, in that order.
    ''' </summary>
    Private Sub dgvMIAcqDisp_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMIAcqDisp.CellEndEdit
        With Me.dgvMIAcqDisp
            If (.SelectedCells.Count) > 0 Then
                Me.dgvMIAcqDisp.SelectedCells.Item(0).ErrorText = ""
                If e.RowIndex > -1 Then
                    Dim dbcValue As DataGridViewCell
                    Dim dblValue As Double
                    If e.ColumnIndex = 2 Then
                        dbcValue = Me.dgvMIAcqDisp.Rows.Item(e.RowIndex).Cells(e.ColumnIndex)
                        dblValue = FMergeBusiness.clsExtended.IsDBNumberNull(Me.dgvMIAcqDisp.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                        dbcValue.Value = dblValue.ToString("N0")
                    End If
                    Call pclsCashFlowStatement.gf_TotalDebitCredit(Me.dgvMIAcqDisp, Me.txMIAcqDispTotal)
                    Call pclsCashFlowStatement.gf_GetMiAcqDispDesc(Me.dgvMIAcqDisp, e.ColumnIndex)
                End If
            End If
        End With
    End Sub
    Private Sub dgvMIAcqDisp_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMIAcqDisp.CellLeave
        Call dgvMIAcqDisp_CellEndEdit(sender, e)
    End Sub
    Private Sub dgvMIAcqDisp_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMIAcqDisp.CellValueChanged
        Call dgvMIAcqDisp_CellEndEdit(sender, e)
        Me.mblnDirty = Modified.Yes
    End Sub
    Private Sub dgvMIAcqDisp_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvMIAcqDisp.RowsRemoved
        Me.mblnDirty = Modified.Yes
    End Sub

#End Region

#Region " Common Events "
    ''' <summary>
    ''' Add starts a blank record: it empties the codes and the delete flag, reinitialises lookups
    ''' and grids, and shows the details tab. The flag is set last because the clearing raises
    ''' events that mark the form dirty.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        sFinTemplateCode = ""
        intDeleteDirty = 0
        Me.sUseRecuringFinTemplateCode = ""
        With Me.pclsCashFlowTemplate
            Call .gf_ClearForm(Me)
            Call .gf_IntializeForm(Me.dgvSummary, Me.cboMainCat, Me.cboSubCat, Me.dgvCashFlowMovement _
            , Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.cboCashFlowHeader, Me.cboTransactionDesc, Me.cboGroup _
            , Me.cboEntity, Me.dgvMIAcqDisp)
        End With
        Me.tabInfomation.SelectTab("tabpDetails")
        Call ClearForm()
        Me.txtCode.Focus()
        Me.mblnDirty = Modified.No
    End Sub

    ''' <summary>
    ''' Opens the current summary row, keeping its index for navigation and the filter label for
    ''' later restore. When blnUseRecuring is set, only the code is recorded and the form hides;
    ''' otherwise the record is loaded. An empty grid leaves the form cleared and does nothing more.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        Call ClearForm()
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If
        iCurRow = Me.dgvSummary.dgvData.CurrentRow.Index
        lFilter = Me.dgvSummary.lblFilter.Text
        sFinTemplateCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_CashFlow_Template_Code").Value
        If Me.blnUseRecuring = True Then
            sUseRecuringFinTemplateCode = Me.sFinTemplateCode
            Me.Hide()
        Else
            If RetrieveFormData() Then Me.tabInfomation.SelectTab("tabpDetails")
        End If
    End Sub
    ''' <summary>
    ''' Tab index 0 resets the details to a blank record and re-applies the saved filter to the
    ''' summary data. Any other index captures the current filter text and focuses the code box.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        If Me.tabInfomation.SelectedIndex = 0 Then
            Me.tabCashFlow.SelectedIndex = 0
            intDeleteDirty = 0
            With Me.pclsCashFlowTemplate
                Call .gf_ClearForm(Me)
                Call .gf_IntializeForm(Me.dgvSummary, Me.cboMainCat, Me.cboSubCat, Me.dgvCashFlowMovement _
                , Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.cboCashFlowHeader, Me.cboTransactionDesc _
                , Me.cboGroup, Me.cboEntity, Me.dgvMIAcqDisp)
            End With
            Call ClearForm()
            Me.mblnDirty = Modified.No

            ' An empty filter and the literal dotted label are both treated as no filter to
            ' restore.
            If lFilter = "" Or lFilter = ".........." Then Exit Sub

            dtTable = Me.dgvSummary.dgvData.DataSource
            ' Tries columns 1 through Count-2 in order, so the first and last are never filtered.
            ' Each string column gets a LIKE filter; ' is doubled, and [ is escaped before * and %
            ' so the brackets those add are not escaped again. For example, "50%" becomes
            ' Description Like '%50[%]%'. The first column with a positive MaxLength whose view
            ' has rows keeps its filter and is rebound.
            For intColumn As Integer = 1 To dtTable.Columns.Count - 2
                If dtTable.Columns.Item(intColumn).DataType.Equals(GetType(System.String)) Then
                    dtTable.DefaultView.RowFilter = "" & dtTable.Columns(intColumn).ColumnName & " Like '%" & Me.lFilter.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]") & "%'"
                End If
                If dtTable.Columns(intColumn).MaxLength > 0 Then
                    If dtTable.DefaultView.Count > 0 Then
                        Me.dgvSummary.dgvData.DataSource = dtTable
                        Exit For
                    End If
                End If
                ' Reached on the last tried column only when no earlier column matched, so the
                ' filter is removed and the full list shows.
                If intColumn = dtTable.Columns.Count - 2 Then dtTable.DefaultView.RowFilter = ""
            Next
        Else
            Me.mblnDirty = Modified.No
            Me.txtCode.Focus()
            lFilter = Me.dgvSummary.lblFilter.Text
        End If
    End Sub
    ''' <summary>
    ''' Leaving the details tab clears error icons and resets the inner tab. Unless the form is
    ''' closing, gf_CloseForm is asked about the dirty flag: Yes saves and starts a new record
    ''' through SaveNNew, and any other answer discards by resetting to a blank record.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        fMdiForm.ErrorProvider.Clear()
        Me.tabCashFlow.SelectedIndex = 0
        ' The close button already prompts, so a second prompt is skipped while it runs.
        If Me.intClickTime = 1 Then Exit Sub
        With Me.pclsCashFlowTemplate
            If gf_CloseForm(Me.mblnDirty) = Windows.Forms.DialogResult.Yes Then
                Call tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                Call .gf_ClearForm(Me)
                Call .gf_IntializeForm(Me.dgvSummary, Me.cboMainCat, Me.cboSubCat, Me.dgvCashFlowMovement _
                , Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.cboCashFlowHeader, Me.cboTransactionDesc, Me.cboGroup _
                , Me.cboEntity, Me.dgvMIAcqDisp)
                Call ClearForm()
                intDeleteDirty = 0
                Me.mblnDirty = Modified.No
            End If
        End With
    End Sub
#End Region

#Region " Toolbar Event "
    ''' <summary>
    ''' When gf_NavigateRecord answers Yes for the dirty flag, the record is checked and saved
    ''' before moving; a failed check or save stops without moving. Any other answer moves without
    ''' saving.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        Dim objCashFlowTemplate = Me.pclsCashFlowTemplate
        If gf_NavigateRecord(Me.mblnDirty) = Windows.Forms.DialogResult.Yes Then
            If Not objCashFlowTemplate.gf_ValidateUserSecurities("CashFlowTrans") Then Exit Sub
            If Not objCashFlowTemplate.gf_Validate(Me.fMdiForm.ErrorProvider, Me.txtCode, Me.txtDescription, Me.sFinTemplateCode) Then Exit Sub
            If Not objCashFlowTemplate.gf_Validate(Me.fMdiForm.ErrorProvider, Me.cboMainCat, Me.cboSubCat, Me.dgvCashFlowMovement _
                , Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.tabCashFlow, Me.cboGroup, Me.cboEntity _
                , Me.cboCashFlowHeader, Me.cboTransactionDesc, Me.dgvMIAcqDisp, Me.sFinTemplateCode) Then Exit Sub
            If Not objCashFlowTemplate.gf_SaveRecord(Me.sFinTemplateCode, Me.txtCode, Me.txtDescription, Me.cboSubCat, Me.dgvCashFlowMovement _
            , Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.cboTransactionDesc, Me.cboGroup, Me.cboEntity, Me.dgvMIAcqDisp, Me.Name) Then Exit Sub
            With Me.pclsCashFlowTemplate
                Call .gf_ClearForm(Me)
                Call .gf_IntializeForm(Me.dgvSummary, Me.cboMainCat, Me.cboSubCat, Me.dgvCashFlowMovement _
                , Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.cboCashFlowHeader, Me.cboTransactionDesc, Me.cboGroup _
                , Me.cboEntity, Me.dgvMIAcqDisp)
                Call ClearForm()
                tabInfomation.SelectTab("tabpDetails")
                ' iCurRow survives the reset, so navigation continues from the row of the record
                ' just saved.
                Call NavigateDown()
            End With
        Else
            Call NavigateDown()
        End If
    End Sub
    ''' <summary>
    ''' Mirror of the down button, moving to the previous summary row.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        Dim objCashFlowTemplate = Me.pclsCashFlowTemplate
        If gf_NavigateRecord(Me.mblnDirty) = Windows.Forms.DialogResult.Yes Then
            If Not objCashFlowTemplate.gf_ValidateUserSecurities("CashFlowTrans") Then Exit Sub
            If Not objCashFlowTemplate.gf_Validate(Me.fMdiForm.ErrorProvider, Me.txtCode, Me.txtDescription, Me.sFinTemplateCode) Then Exit Sub
            If Not objCashFlowTemplate.gf_Validate(Me.fMdiForm.ErrorProvider, Me.cboMainCat, Me.cboSubCat, Me.dgvCashFlowMovement _
                , Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.tabCashFlow, Me.cboGroup, Me.cboEntity _
                , Me.cboCashFlowHeader, Me.cboTransactionDesc, Me.dgvMIAcqDisp, Me.sFinTemplateCode) Then Exit Sub
            If Not objCashFlowTemplate.gf_SaveRecord(Me.sFinTemplateCode, Me.txtCode, Me.txtDescription, Me.cboSubCat, Me.dgvCashFlowMovement _
            , Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.cboTransactionDesc, Me.cboGroup, Me.cboEntity, Me.dgvMIAcqDisp, Me.Name) Then Exit Sub
            With Me.pclsCashFlowTemplate
                Call .gf_ClearForm(Me)
                Call .gf_IntializeForm(Me.dgvSummary, Me.cboMainCat, Me.cboSubCat, Me.dgvCashFlowMovement _
                , Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.cboCashFlowHeader, Me.cboTransactionDesc, Me.cboGroup _
                , Me.cboEntity, Me.dgvMIAcqDisp)
                Call ClearForm()
                tabInfomation.SelectTab("tabpDetails")
                Call NavigateUp()
            End With
        Else
            Call NavigateUp()
        End If
    End Sub
    ''' <summary>
    ''' Save-and-new: security, then code and description, then categories, group or entity and
    ''' grids, then save. Any False exits and leaves the form as it is. tabpDetails_Leave also calls
    ''' this.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With Me.pclsCashFlowTemplate
            If Not .gf_ValidateUserSecurities("CashFlowTrans") Then Exit Sub
            If Not .gf_Validate(Me.fMdiForm.ErrorProvider, Me.txtCode, Me.txtDescription, Me.sFinTemplateCode) Then Exit Sub
            If Not .gf_Validate(Me.fMdiForm.ErrorProvider, Me.cboMainCat, Me.cboSubCat, Me.dgvCashFlowMovement _
                , Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.tabCashFlow, Me.cboGroup, Me.cboEntity _
                , Me.cboCashFlowHeader, Me.cboTransactionDesc, Me.dgvMIAcqDisp, Me.sFinTemplateCode) Then Exit Sub
            If Not .gf_SaveRecord(Me.sFinTemplateCode, Me.txtCode, Me.txtDescription, Me.cboSubCat, Me.dgvCashFlowMovement _
            , Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.cboTransactionDesc, Me.cboGroup, Me.cboEntity, Me.dgvMIAcqDisp, Me.Name) Then Exit Sub
            With Me.pclsCashFlowTemplate
                Call .gf_ClearForm(Me)
                Call .gf_IntializeForm(Me.dgvSummary, Me.cboMainCat, Me.cboSubCat, Me.dgvCashFlowMovement _
                , Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.cboCashFlowHeader, Me.cboTransactionDesc, Me.cboGroup _
                , Me.cboEntity, Me.dgvMIAcqDisp)
                tabInfomation.SelectTab("tabpDetails")
                Call ClearForm()
                Me.txtCode.Focus()
                Me.mblnDirty = Modified.No
            End With
        End With
    End Sub
    ''' <summary>
    ''' Same steps as SaveNNew, but the security check passes True as its second argument. The form
    ''' closes only after a successful save, with the flag cleared first.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With Me.pclsCashFlowTemplate
            If Not .gf_ValidateUserSecurities("CashFlowTrans", True) Then Exit Sub
            If Not .gf_Validate(Me.fMdiForm.ErrorProvider, Me.txtCode, Me.txtDescription, Me.sFinTemplateCode) Then Exit Sub
            If Not .gf_Validate(Me.fMdiForm.ErrorProvider, Me.cboMainCat, Me.cboSubCat, Me.dgvCashFlowMovement _
                , Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.tabCashFlow, Me.cboGroup, Me.cboEntity _
                , Me.cboCashFlowHeader, Me.cboTransactionDesc, Me.dgvMIAcqDisp, Me.sFinTemplateCode) Then Exit Sub
            If Not .gf_SaveRecord(Me.sFinTemplateCode, Me.txtCode, Me.txtDescription, Me.cboSubCat, Me.dgvCashFlowMovement _
            , Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.cboTransactionDesc, Me.cboGroup, Me.cboEntity, Me.dgvMIAcqDisp, Me.Name) Then Exit Sub
            Me.mblnDirty = Modified.No
            Me.Close()
        End With
    End Sub
    ''' <summary>
    ''' intClickTime stays 1 during the prompt, so tabpDetails_Leave skips its own prompt if it
    ''' fires. Yes routes to save-and-close; other answers fall through below.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.intClickTime = 1
        Dim dlgClose As Windows.Forms.DialogResult = gf_CloseForm(Me, Me.mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            ' Cleared only when the user chose not to save.
            Me.mblnDirty = Modified.No
        End If
        Me.intClickTime = 0
    End Sub
    ''' <summary>
    ''' gf_DeleteInfo receives intDeleteDirty, which is 1 only after a record was retrieved. On Yes,
    ''' security and gf_Validate of the code must pass before gf_DeleteRecord, and the form resets
    ''' only after a successful delete.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim objCashFlowTemplate = Me.pclsCashFlowTemplate
        If gf_DeleteInfo(Me.intDeleteDirty) = Windows.Forms.DialogResult.Yes Then
            If Not objCashFlowTemplate.gf_ValidateUserSecurities("CashFlowTrans") Then Exit Sub
            If objCashFlowTemplate.gf_Validate(Me.sFinTemplateCode) Then
                If objCashFlowTemplate.gf_DeleteRecord(Me.sFinTemplateCode, True, Me.Name) Then
                    With Me.pclsCashFlowTemplate
                        Call .gf_ClearForm(Me)
                        Call .gf_IntializeForm(Me.dgvSummary, Me.cboMainCat, Me.cboSubCat, Me.dgvCashFlowMovement _
                    , Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.cboCashFlowHeader, Me.cboTransactionDesc _
                    , Me.cboGroup, Me.cboEntity, Me.dgvMIAcqDisp)
                        Call ClearForm()
                        Me.tabInfomation.SelectTab("tabpDetails")
                        Me.intDeleteDirty = 0
                        Me.mblnDirty = Modified.No
                    End With
                End If
            End If
        End If
    End Sub
#End Region

#Region " Calling Function "
    ''' <summary>
    ''' Loads the summary row above iCurRow and does nothing at row 0. The new code is put in place
    ''' before RetrieveFormData reads it; on failure the previous code is restored and iCurRow
    ''' stays. For example, iCurRow 3 loads row 2 and becomes 2 only after success.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            If iCurRow > 0 Then
                Dim sPrevCode As String = sFinTemplateCode
                sFinTemplateCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_CashFlow_Template_Code").Value
                Me.sUseRecuringFinTemplateCode = ""
                If RetrieveFormData() = False Then
                    sFinTemplateCode = sPrevCode
                    Exit Sub
                End If
                Me.mblnDirty = Modified.No
                iCurRow = iCurRow - 1
                Me.tabCashFlow.SelectTab("tabpCashFlowMovement")
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The bound is Rows.Count - 1: with 10 rows, iCurRow 9 is the last row and nothing happens.
    ''' </summary>
    Private Sub NavigateDown()
        Try
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                Dim sPrevCode As String = sFinTemplateCode
                sFinTemplateCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_CashFlow_Template_Code").Value
                Me.sUseRecuringFinTemplateCode = ""
                If RetrieveFormData() = False Then
                    sFinTemplateCode = sPrevCode
                    Exit Sub
                End If
                Me.mblnDirty = Modified.No
                iCurRow = iCurRow + 1
                Me.tabCashFlow.SelectTab("tabpCashFlowMovement")
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills every details control for sFinTemplateCode through gf_RetrieveRecord. On success it
    ''' enables delete, clears the flag and shows the details tab. A False result or an exception
    ''' returns False, and the navigators then restore the previous code.
    ''' </summary>
    Private Function RetrieveFormData() As Boolean
        Try
            If Me.pclsCashFlowTemplate.gf_RetrieveRecord(Me.sFinTemplateCode, Me.dgvSummary, Me.cboMainCat _
            , Me.cboSubCat, Me.dgvCashFlowMovement, Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.txtCode _
            , Me.txtDescription, Me.cboCashFlowHeader, Me.cboTransactionDesc, Me.cboGroup, Me.cboEntity _
            , Me.dgvMIAcqDisp) Then
                Me.txtCode.Focus()
                Me.intDeleteDirty = 1
                ' Set after the load, because filling the controls runs TextChanged handlers that
                ' set Modified.Yes.
                Me.mblnDirty = Modified.No
                tabInfomation.SelectTab("tabpDetails")
                Return True
            End If
            Return False
        Catch ex As Exception
            RetrieveFormData = False
        End Try
    End Function
#End Region

#Region " Form Context Event "
    ''' <summary>
    ''' Typing in the code or description marks the form dirty and removes the error icons left by
    ''' an earlier failed save.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged, txtCode.TextChanged
        Me.mblnDirty = Modified.Yes
        Me.fMdiForm.ErrorProvider.Clear()
    End Sub
#End Region

    ''' <summary>
    ''' Requires valid categories and batch-process rights, then asks for confirmation with the
    ''' CFTemplateRetrieve message. On Yes it calls the shorter gf_IntializeForm overload with the
    ''' categories, the movement and acquisition/disposal grids and the transaction description.
    ''' </summary>
    Private Sub btnRetrieve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRetrieve.Click

        Try
            With Me.pclsCashFlowTemplate
                If Not .gf_Validate(Me.fMdiForm.ErrorProvider, Me.cboMainCat, Me.cboSubCat) Then Exit Sub
                If Not .gf_ValidateBatchProcessUserSecurities("CashFlowTrans") Then Exit Sub
                If gclsError.gf_ErrorHandler("CFTemplateRetrieve", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                    Call .gf_IntializeForm(Me.cboMainCat, Me.cboSubCat, Me.dgvCashFlowMovement _
                    , Me.dgvMIAcqDisp, Me.cboTransactionDesc)
                End If
            End With
        Catch ex As Exception
        End Try

    End Sub
End Class
