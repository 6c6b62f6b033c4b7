' Handles loading, lookup changes and the movement group grid for the cash flow extra entry form.
' On load, the pclsTrxCashFlowExtraEntry helper sets up the six grids and both lookups, and the
' form closes if the user group may not view it. Edits in the entity or period lookup go through
' objLookUpCommon, which enables grids based on whether both lookups are filled and whether the
' entity is a group, then fetches closing and average rates. In dgvCFMovGroup, the bCellIsChange
' flag set by CellValueChanged tells CellEndEdit to reset later cells, so each row is filled in
' the order CDSubCat, Header, TransDesc, Amount, and the total is recomputed after each edit.
Imports FMergeBusiness
Imports RalviRel
Imports DrateTix

Partial Public Class Trx_CashFlow_Extra_Entry
    Inherits bsForm

    Private Sub Trx_CashFlow_Extra_Entry_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        iClickTime = 0
    End Sub

    ''' <summary>
    ''' Initialises and clears the form before the permission check, so a user without rights sees
    ''' the form built and then closed at once. Any error during setup is shown and also closes the
    ''' form.
    ''' </summary>
    Private Sub Trx_CashFlow_Extra_Entry_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            pclsTrxCashFlowExtraEntry.gf_IntializeForm(dgvSummary, dgvCFMovGroup, dgvCFMovEntity, _
                               dgvTrfInOutGroup, dgvTrfInOutEntity, dgvCFManualForexGroup, dgvManualForexEntity, cboEntity, lblPeriod, cboPeriod)
            ClearForm()
            mblnDirty = False
            ' Until this flag is False, objLookUpCommon, RowsRemoved and CellValueChanged do
            ' nothing, so changes made while the form is being populated are not marked dirty or
            ' totalled.
            bIsLoadForm = False

            Dim blnAllow As Boolean
            blnAllow = clsData.gf_ValidateAllowViewForm("CashFlowTrans", clsData.UserGroupId, False)
            If blnAllow = False Then
                Me.Close()
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Sets which lookup columns the period dropdown shows, depending on the transaction year type:
    ''' Year shows the fiscal year, Quarter relabels the quarter, and any other value shows the
    ''' fiscal period.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        Dim dgvFmerge As DataGridView
        dgvFmerge = CType(cboPeriod.frmLookUpDGV.dgvLookUp, DataGridView)

        If pclsTrxCashFlowExtraEntry.pCashFlowTransactionYearType = "Year" Then
            dgvFmerge.Columns("Fin_Period_Code").Visible = False
            dgvFmerge.Columns("Fin_Year_Code").Visible = False
            dgvFmerge.Columns("FiscalYear").HeaderText = "Financial Year"
            dgvFmerge.Columns("FiscalYear").Width = 105
        ElseIf pclsTrxCashFlowExtraEntry.pCashFlowTransactionYearType = "Quarter" Then
            dgvFmerge.Columns("Fin_Period_Code").Visible = False
            dgvFmerge.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
        Else
            dgvFmerge.Columns("Fin_Period_Code").Visible = False
            dgvFmerge.Columns("RowNo").Visible = False
            dgvFmerge.Columns("FiscalPeriod").HeaderText = "Financial Period"
            dgvFmerge.Columns("FiscalPeriod").Width = 105
        End If
        dgvFmerge = Nothing

    End Sub

    Private Sub cboPeriod_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod.TextChanged
        objLookUpCommon(cboPeriod)
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding

        Dim dgvFmerge As DataGridView
        dgvFmerge = CType(cboEntity.frmLookUpDGV.dgvLookUp, DataGridView)

        dgvFmerge.Columns("Fin_Entity_Main_Code").Visible = False
        dgvFmerge.Columns("SubGroup_Code").Visible = False
        dgvFmerge.Columns("Description").HeaderText = "Subsidiary"
        dgvFmerge.Columns("Description").Width = 105

        dgvFmerge = Nothing

    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        objLookUpCommon(cboEntity)
    End Sub
    ''' <summary>
    ''' Shared handler for both lookups. Every change while not loading clears errors and marks the
    ''' form dirty. An empty lookup disables all six grids and returns before the grids are
    ''' reinitialised or rates are fetched.
    ''' </summary>
    Private Sub objLookUpCommon(ByVal sender As Object)
        If bIsLoadForm = False Then
            ErrorProvider.Clear()
            mblnDirty = clsData.Modified.Yes
            With CType(sender, FMerge_LookUp)
                If .Text.Trim = "" Then
                    dgvCFMovGroup.Enabled = False
                    dgvCFMovEntity.Enabled = False
                    dgvTrfInOutGroup.Enabled = False
                    dgvTrfInOutEntity.Enabled = False
                    dgvCFManualForexGroup.Enabled = False
                    dgvManualForexEntity.Enabled = False

                    Exit Sub
                Else
                    ' The grids are reinitialised on every non-empty change of either lookup, so
                    ' rows entered under an earlier entity or period do not survive the change.
                    pclsTrxCashFlowExtraEntry.gf_Initializeform(dgvCFMovGroup, dgvCFMovEntity, dgvTrfInOutGroup, dgvTrfInOutEntity, dgvCFManualForexGroup, dgvManualForexEntity)

                    ' Entity grids open only when both entity and period are set. The group grids
                    ' also require pf_EntityIsGroup to be True for the entity's main code. For
                    ' example, if a period is chosen but the entity is still blank, all grids stay
                    ' as they were after reinitialisation.
                    If cboEntity.Text <> "" And cboPeriod.Text <> "" Then

                        tabCashFlowExtra.SelectTab("TabCFMovGroup")
                        dgvCFMovEntity.Enabled = True
                        dgvTrfInOutEntity.Enabled = True
                        dgvManualForexEntity.Enabled = True

                        If pclsTrxCashFlowExtraEntry.pf_EntityIsGroup(CType(cboEntity.Text("Fin_Entity_Main_Code"), String)) = False Then
                            dgvCFMovGroup.Enabled = False
                            dgvTrfInOutGroup.Enabled = False
                            dgvCFManualForexGroup.Enabled = False
                        Else
                            dgvCFMovGroup.Enabled = True
                            dgvTrfInOutGroup.Enabled = True
                            dgvCFManualForexGroup.Enabled = True
                        End If

                    End If


                    ' Both rates are fetched even when only one lookup is filled, so the rate
                    ' fields follow whichever values the lookups hold at that moment.
                    clsExtended.gf_RetrieveCurrency(cboEntity, numAddCloRate, numAddCloCode, numAddCloDesc, cboPeriod, "Closing")
                    clsExtended.gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")

                End If

            End With
        End If
    End Sub
    ''' <summary>
    ''' New rows start with Header, TransDesc and Amount locked and beige, so a row can only be
    ''' filled in from CDSubCat onward. A grid with a single column is skipped, because the named
    ''' cells would not exist there.
    ''' </summary>
    Private Sub dgvCFMovGroup_RowsAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgvCFMovGroup.RowsAdded
        With dgvCFMovGroup
            If .ColumnCount = 1 Then Exit Sub
            .Rows(e.RowIndex).Cells("Header").ReadOnly = True
            .Rows(e.RowIndex).Cells("Header").Style.BackColor = Color.Beige
            .Rows(e.RowIndex).Cells("TransDesc").ReadOnly = True
            .Rows(e.RowIndex).Cells("TransDesc").Style.BackColor = Color.Beige
            .Rows(e.RowIndex).Cells("Amount").ReadOnly = True
            .Rows(e.RowIndex).Cells("Amount").Style.BackColor = Color.Beige
        End With
    End Sub
    ''' <summary>
    ''' Edits are cancelled when no cell is selected. Otherwise the helper prepares the lookup for
    ''' the edited column, using the tags of the current row's Header and CDSubCat cells to narrow
    ''' the choices.
    ''' </summary>
    Private Sub dgvCFMovGroup_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvCFMovGroup.CellBeginEdit

        Try

            If dgvCFMovGroup.SelectedCells.Count > 0 Then
                pclsTrxCashFlowExtraEntry.gf_MovementDatagridLookupColumn(dgvCFMovGroup, e.ColumnIndex, dgvCFMovGroup.CurrentRow.Cells("Header").Tag, _
                                                                          dgvCFMovGroup.CurrentRow.Cells("CDSubCat").Tag)
            Else
                e.Cancel = True
            End If


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvCFMovGroup_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCFMovGroup.CellEndEdit
        With dgvCFMovGroup
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                ' A new sub-category invalidates everything after it. Header is cleared and
                ' unlocked, while TransDesc and Amount are cleared, reset to 0 and locked again.
                If e.ColumnIndex = .Columns("CDSubCat").Index Then       ' Column Continuous Distributaion Sub Cat.Description

                    If bCellIsChange = True Then
                        .Rows(e.RowIndex).Cells("Header").Value = ""
                        .Rows(e.RowIndex).Cells("Header").Tag = ""
                        .Rows(e.RowIndex).Cells("Header").ReadOnly = False
                        .Rows(e.RowIndex).Cells("Header").Style.BackColor = Color.White
                        .Rows(e.RowIndex).Cells("TransDesc").Value = ""
                        .Rows(e.RowIndex).Cells("TransDesc").Tag = ""
                        .Rows(e.RowIndex).Cells("TransDesc").ReadOnly = True
                        .Rows(e.RowIndex).Cells("TransDesc").Style.BackColor = Color.Beige
                        .Rows(e.RowIndex).Cells("Amount").Value = "0"
                        .Rows(e.RowIndex).Cells("Amount").ReadOnly = True
                        .Rows(e.RowIndex).Cells("Amount").Style.BackColor = Color.Beige

                        bCellIsChange = False
                    End If
                End If

                ' A new header clears TransDesc and unlocks it, and resets Amount to 0 and locks
                ' it until a transaction is chosen.
                If e.ColumnIndex = .Columns("Header").Index Then            'Header Description

                    If bCellIsChange = True Then
                        .Rows(e.RowIndex).Cells("TransDesc").Value = ""
                        .Rows(e.RowIndex).Cells("TransDesc").Tag = ""
                        .Rows(e.RowIndex).Cells("TransDesc").ReadOnly = False
                        .Rows(e.RowIndex).Cells("TransDesc").Style.BackColor = Color.White
                        .Rows(e.RowIndex).Cells("Amount").Value = "0"
                        .Rows(e.RowIndex).Cells("Amount").ReadOnly = True
                        .Rows(e.RowIndex).Cells("Amount").Style.BackColor = Color.Beige

                        bCellIsChange = False
                    End If
                End If

                ' Choosing a transaction resets Amount to 0 and unlocks it. This is the last step
                ' of the chain before an amount can be typed.
                If e.ColumnIndex = .Columns("TransDesc").Index Then         'Transaction Description

                    If bCellIsChange = True Then
                        .Rows(e.RowIndex).Cells("Amount").Value = "0"
                        .Rows(e.RowIndex).Cells("Amount").ReadOnly = False
                        .Rows(e.RowIndex).Cells("Amount").Style.BackColor = Color.White

                        bCellIsChange = False
                    End If
                End If

                ' Null or non-numeric amounts pass through IsDBNumberNull before formatting, so
                ' the stored value is always the formatted text the total is computed from.
                If e.ColumnIndex = .Columns("Amount").Index Then

                    .Rows(e.RowIndex).Cells("Amount").Value = _
                        clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("Amount").Value), False)
                End If

                ' The total is recomputed after any edit to any column, not only Amount, so
                ' amounts reset to 0 above are reflected at once.
                pclsTrxCashFlowExtraEntry.gs_Compute_TxtTotal(dgvCFMovGroup, "Amount", txtCFMvGroupTotal)

            End If
        End With
    End Sub
    ''' <summary>
    ''' Reuses CellEndEdit on every cell leave, so cell resets and the total also apply when focus
    ''' moves without an edit. Because bCellIsChange is cleared after each reset, repeating the call
    ''' does not reset the same cells twice.
    ''' </summary>
    Private Sub dgvCFMovGroup_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCFMovGroup.CellLeave
        dgvCFMovGroup_CellEndEdit(sender, e)
    End Sub
    ''' <summary>
    ''' Keeps txtCFMvGroupTotal in step when rows are deleted. Errors here are ignored.
    ''' </summary>
    Private Sub dgvCFMovGroup_RowsRemoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvCFMovGroup.RowsRemoved
        Try
            If bIsLoadForm = False Then
                pclsTrxCashFlowExtraEntry.gs_Compute_TxtTotal(dgvCFMovGroup, "Amount", txtCFMvGroupTotal)

            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Marks the form dirty for every value change, even while loading. bCellIsChange is raised
    ''' only outside loading, for a non-empty value in one of the first three columns, and is
    ''' consumed by the next CellEndEdit.
    ''' </summary>
    Private Sub dgvCFMovGroup_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCFMovGroup.CellValueChanged
        mblnDirty = clsData.Modified.Yes
        With dgvCFMovGroup
            If bIsLoadForm = False Then
                If e.RowIndex > -1 Then
                    If e.ColumnIndex = 0 Or e.ColumnIndex = 1 Or e.ColumnIndex = 2 Then
                        If .Rows(e.RowIndex).Cells(e.ColumnIndex).Value <> "" Then
                            bCellIsChange = True
                        End If
                    End If
                End If
            End If
        End With
    End Sub

End Class
