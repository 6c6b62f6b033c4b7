' Wires up the form's grids: an account exclusion grid, an entity exclusion grid, a shareholding
' grid, an effective-percentage grid, and the summary list's add and double-click actions.
' Begin-edit handlers open lookup columns through pclsMAdvIntercoEliminationSetup. End-edit
' handlers clear cell errors and reformat number cells, and the cell-leave handlers re-run that
' same end-edit code. Clicking one set column in the shareholding or effective-percentage grid
' checks the investing company and tax rate category, then fills in NCI or percentage values.
' Value changes set the shared mblnDirty flag, which the summary handlers reset to No once they
' have cleared or loaded the form.
Imports FMergeBusiness

Partial Public Class M_AdvInterco_Elimination_Asso
    Inherits bsForm

#Region "Datagrid Handling"
    Private Sub dgCOAExclude_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCOAExclude.CellEndEdit

        With dgCOAExclude
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""

                ' Only edits in columns 2 and 3 trigger the chart-of-account description lookup,
                ' which receives the whole grid and the edited column index.
                If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
                    pclsMAdvIntercoEliminationSetup.gf_GetChartOfAccDesc(dgCOAExclude, e.ColumnIndex)
                End If

                ' When column 4 of the row is True, columns 2 and 3 are locked, greyed and emptied
                ' (both Value and Tag). Otherwise they are unlocked and set back to white, so
                ' unticking the box restores editing but not the cleared values.
                If .Item(4, e.RowIndex).Value = True Then
                    .Item(2, e.RowIndex).ReadOnly = True
                    .Item(3, e.RowIndex).ReadOnly = True
                    .Item(2, e.RowIndex).Style.BackColor = Color.LightGray
                    .Item(3, e.RowIndex).Style.BackColor = Color.LightGray
                    .Item(2, e.RowIndex).Value = ""
                    .Item(2, e.RowIndex).Tag = ""
                    .Item(3, e.RowIndex).Value = ""
                    .Item(3, e.RowIndex).Tag = ""
                Else
                    .Item(2, e.RowIndex).ReadOnly = False
                    .Item(3, e.RowIndex).ReadOnly = False
                    .Item(2, e.RowIndex).Style.BackColor = Color.White
                    .Item(3, e.RowIndex).Style.BackColor = Color.White
                End If
            End If
        End With

    End Sub
    ''' <summary>
    ''' Leaving a cell runs the end-edit logic too, so the lock, clear and lookup rules apply even
    ''' when the cell was left without an edit being committed.
    ''' </summary>
    Private Sub dgCOAExclude_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCOAExclude.CellLeave
        dgCOAExclude_CellEndEdit(sender, e)
    End Sub
    Private Sub dgEntityExclude_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgEntityExclude.CellValueChanged
        ' While chkExclAllEntities is ticked, changes in this grid are not counted as unsaved
        ' changes.
        If Not chkExclAllEntities.Checked Then
            mblnDirty = clsData.Modified.Yes
        End If
    End Sub
    Private Sub dgvShareholding_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvShareholding.CellBeginEdit
        Try
            ' With no selected cell the edit is cancelled. Otherwise the lookup setup is keyed on
            ' the selected cell's column, not on e.ColumnIndex.
            If dgvShareholding.SelectedCells.Count > 0 Then
                pclsMAdvIntercoEliminationSetup.gf_DatagridLookupColumn(dgvShareholding, dgvShareholding.SelectedCells(0).ColumnIndex)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the cell's value back in number-box form, only when that changes its text.
    ''' </summary>
    Private Sub pf_FormatNumberCell(ByVal cell As System.Windows.Forms.DataGridViewCell)
        Dim sFormatted As String = DrateTix.clsExtend.gf_NumBoxFormatNumber(cell.Value)
        ' Assigning Value raises CellValueChanged, whose handlers set mblnDirty. Comparing first
        ' keeps an already-formatted value from marking the form as modified.
        If sFormatted <> clsExtended.IsDBStrNull(cell.Value) Then cell.Value = sFormatted
    End Sub
    Private Sub dgvShareholding_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvShareholding.CellEndEdit
        With dgvShareholding
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                ' Percentage and NCI are found by column name, so they are reformatted and reset
                ' to white wherever they sit in the grid.
                If e.ColumnIndex = .Columns("Percentage").Index Then
                    pf_FormatNumberCell(.Item(.Columns("Percentage").Index, e.RowIndex))
                    .Item(.Columns("Percentage").Index, e.RowIndex).Style.BackColor = Color.White
                End If
                If e.ColumnIndex = .Columns("NCI").Index Then
                    pf_FormatNumberCell(.Item(.Columns("NCI").Index, e.RowIndex))
                    .Item(.Columns("NCI").Index, e.RowIndex).Style.BackColor = Color.White
                End If
            End If
        End With
    End Sub
    Private Sub dgvShareholding_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvShareholding.CellLeave
        dgvShareholding_CellEndEdit(sender, e)
    End Sub
    Private Sub dgvShareholding_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvShareholding.CellValueChanged
        mblnDirty = clsData.Modified.Yes
    End Sub
    Private Sub dgvShareholding_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvShareholding.CellClick
        Try
            With dgvShareholding
                If .SelectedCells.Count > 0 Then
                    ' Only clicks on column 5 recalculate NCI. The investing company and tax rate
                    ' category are validated first, and either failure leaves the row untouched.
                    If e.ColumnIndex = 5 Then
                        With pclsMAdvIntercoEliminationSetup
                            If Not .gf_ValidateInvestingCo(objErrorProvider, cboInvestingCo) Then
                                Exit Sub
                            End If

                            If Not .gf_Validate(cboTaxRateCategory, objErrorProvider) Then
                                Exit Sub
                            End If
                        End With

                        Dim dblPercentage, dblNCI As Double
                        Dim fromEntityCode As String
                        ' Any earlier error on the NCI cell is cleared before the new value is
                        ' written, and the cell is reset to white at the end of every branch.
                        .Item(.Columns("NCI").Index, e.RowIndex).ErrorText = ""
                        'entity reference
                        If .Item(.Columns("EntityReference").Index, e.RowIndex).Value = "Yes" Then
                            dblPercentage = clsExtended.IsDBNumberNull(.Item(.Columns("Percentage").Index, e.RowIndex).Value)
                            ' NCI is the complement of the holding percentage. For example, a
                            ' Percentage of 80 gives (1 - 80/100) * 100 = 20.
                            dblNCI = (1 - (dblPercentage / 100)) * 100
                            .Item(.Columns("NCI").Index, e.RowIndex).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(dblNCI))
                        Else
                            ' The selling entity code is read from the cell's Tag, not its
                            ' displayed text, and decides whether the associate branch below is
                            ' taken.
                            fromEntityCode = .Item(.Columns("SellEntity").Index, e.RowIndex).Tag

                            'check is associate
                            If Not pclsMAdvIntercoEliminationAsso.gf_IsEntityAsso(fromEntityCode) Then
                                dblPercentage = clsExtended.IsDBNumberNull(.Item(.Columns("Percentage").Index, e.RowIndex).Value)
                                dblNCI = (1 - (dblPercentage / 100)) * 100
                                .Item(.Columns("NCI").Index, e.RowIndex).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(dblNCI))
                            Else
                                Dim percentage As String = ""
                                If cboInvestingCo.Text.Trim <> "" Then
                                    ' For an associate seller, whatever percentage holds after the
                                    ' parent-info lookup becomes NCI. With no investing company
                                    ' chosen, NCI falls back to 0.
                                    pclsMAdvIntercoEliminationAsso.gs_RetrieveAssoParentInfo(fromEntityCode, cboInvestingCo.Text("Fin_Entity_Main_Code"), percentage)
                                Else
                                    percentage = "0"
                                End If
                                .Item(.Columns("NCI").Index, e.RowIndex).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(percentage))
                            End If
                        End If
                        .Item(.Columns("NCI").Index, e.RowIndex).Style.BackColor = Color.White
                    End If

                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub dgvEffectivePercentage_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvEffectivePercentage.CellBeginEdit
        Try
            With dgvEffectivePercentage
                If .SelectedCells.Count > 0 Then
                    ' The lookup also receives dgDetailEntry and the selected row index, so the
                    ' choices offered can depend on the detail entries and the row being edited.
                    pclsMAdvIntercoEliminationSetup.gf_UserDefinePercentageDatagridLookupColumn(dgvEffectivePercentage, .SelectedCells(0).ColumnIndex, dgDetailEntry, .SelectedCells(0).RowIndex)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub dgvEffectivePercentage_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvEffectivePercentage.CellEndEdit
        With dgvEffectivePercentage
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.ColumnIndex = .Columns("Percentage").Index Then
                    pf_FormatNumberCell(.Item(.Columns("Percentage").Index, e.RowIndex))
                    .Item(.Columns("Percentage").Index, e.RowIndex).Style.BackColor = Color.White
                End If
                If e.ColumnIndex = .Columns("NCI").Index Then
                    pf_FormatNumberCell(.Item(.Columns("NCI").Index, e.RowIndex))
                    .Item(.Columns("NCI").Index, e.RowIndex).Style.BackColor = Color.White
                End If
            End If
        End With
    End Sub
    Private Sub dgvEffectivePercentage_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvEffectivePercentage.CellLeave
        dgvEffectivePercentage_CellEndEdit(sender, e)
    End Sub
    Private Sub dgvEffectivePercentage_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvEffectivePercentage.CellValueChanged
        mblnDirty = clsData.Modified.Yes
    End Sub
    Private Sub dgvEffectivePercentage_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvEffectivePercentage.CellClick
        Try
            With dgvEffectivePercentage
                If .SelectedCells.Count > 0 Then
                    ' Only column 3 triggers a refresh. The shareholding grid must also pass
                    ' gf_ValidateShareholding, after the same investing-company and tax-category
                    ' checks used by the shareholding grid.
                    If e.ColumnIndex = 3 Then
                        With pclsMAdvIntercoEliminationSetup

                            If Not .gf_ValidateInvestingCo(objErrorProvider, cboInvestingCo) Then
                                Exit Sub
                            End If

                            If Not .gf_Validate(cboTaxRateCategory, objErrorProvider) Then
                                Exit Sub
                            End If

                        End With

                        If pclsMAdvIntercoEliminationAsso.gf_ValidateShareholding(dgvShareholding, TabEntityCOASelection) = False Then
                            Exit Sub
                        End If

                        .Item(.Columns("Percentage").Index, e.RowIndex).ErrorText = ""
                        .Item(.Columns("NCI").Index, e.RowIndex).ErrorText = ""

                        ' A row whose SellingEntity Tag is empty has nothing to refresh, and its
                        ' cells are left as they are.
                        If clsExtended.IsDBStrNull(.Rows(e.RowIndex).Cells("SellingEntity").Tag) = "" Then
                            Exit Sub
                        Else

                            ' The Tag holds "code|flag". For example, "A|No" gives fromEntityCode
                            ' "A" and IsTopParent "No". A Tag with no "|" makes array(1) throw,
                            ' and the Catch below shows the message.
                            Dim array() As String = Split(Trim(.Rows(e.RowIndex).Cells("SellingEntity").Tag), "|")
                            Dim fromEntityCode As String = array(0), IsTopParent As String = array(1)
                            ' Top-parent rows keep their current values. Only the exact flag "No"
                            ' triggers the refresh; any other flag leaves both strings empty.
                            If IsTopParent = "Yes" Then
                                Exit Sub
                            End If

                            Dim dblPercentage As String = ""
                            Dim dblNCI As String = ""
                            If IsTopParent = "No" Then
                                pclsMAdvIntercoEliminationAsso.gs_RetrieveEffectivePercentageCellRefresh(fromEntityCode, cboInvestingCo, IsTopParent, dblPercentage, dblNCI, dgvShareholding)
                            End If

                            ' An empty percentage result blanks cells 1 and 2 and highlights them
                            ' LightCyan. A non-empty result is written in number-box format
                            ' without changing the colour.
                            If dblPercentage = "" Then
                                .Rows(e.RowIndex).Cells(1).Value = dblPercentage
                                .Rows(e.RowIndex).Cells(1).Style.BackColor = Color.LightCyan
                                .Rows(e.RowIndex).Cells(2).Value = dblNCI
                                .Rows(e.RowIndex).Cells(2).Style.BackColor = Color.LightCyan

                            Else
                                .Rows(e.RowIndex).Cells(1).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(dblPercentage))
                                .Rows(e.RowIndex).Cells(2).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(dblNCI))
                            End If
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
#End Region
#Region "Summary"
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ' Starting a new record clears the current and copy codes. iDeleteDirty 0 marks no loaded
        ' record, whereas double-click sets it to 1.
        sInterCoCode = ""
        iDeleteDirty = 0
        sInterCoCopyCode = ""
        ' bIsFormLoad stays True while the form is cleared and the tabs and show-all box are set,
        ' and is lowered before focus moves to the description.
        bIsFormLoad = True
        ClearForm()
        tabInfomation.SelectTab("tabpDetails")
        TabEntityCOASelection.SelectTab("TabpSetting")
        chkEliminationShowAll.Checked = True
        bIsFormLoad = False
        txtIntercoDesc.Focus()
        chkLockUnselect.Checked = True
        chkInvLockUnselect.Checked = True
        ' Resetting mblnDirty last discards any modified state raised by CellValueChanged while
        ' the form was being cleared and set up.
        mblnDirty = clsData.Modified.No
    End Sub
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' An empty summary grid has no current row to read, so nothing is loaded.
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub
        sInterCoCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_AdvIntercoAsso_Code").Value
        bIsFormLoad = True
        ' The record is loaded by the code held in the current row's Fin_AdvIntercoAsso_Code cell,
        ' with bIsFormLoad raised only for the load itself.
        RetrieveFormData(sInterCoCode)
        bIsFormLoad = False
        txtIntercoDesc.Focus()
        iDeleteDirty = 1
        chkLockUnselect.Checked = True
        chkInvLockUnselect.Checked = True

        ' Selecting the summary tab first means the next selection of the details tab is a real
        ' tab change, even if details was already showing.
        tabInfomation.SelectTab("tabpSummary")
        tabInfomation.SelectTab("tabpDetails")
        TabEntityCOASelection.SelectTab("TabpSetting")
        ' The loaded record starts out unmodified, whatever grid value changes fired while
        ' RetrieveFormData filled the form.
        mblnDirty = clsData.Modified.No
    End Sub
#End Region
End Class
