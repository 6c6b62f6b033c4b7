' Drives the three intercompany grids (selling, purchase, unrealised profit) from the entity,
' period and immediate-holding lookups. A change to the immediate holding, once period and entity
' are both filled, reinitialises the grids and decides whether they are enabled. It also loads
' average-rate currency details and marks the form modified. The selling and purchase grids hand
' their row, edit and value events to shared dgCommon routines. Before any edit, all three grids
' pass the column to gf_DatagridLookupColumn. Rows added to the unrealised-profit grid get
' per-cell read-only and colour rules.
Imports DrateTix

Partial Public Class Trx_AdvInterco_Stock_Entry
    Inherits bsForm

#Region "Variables"
#End Region

    ''' <summary>
    ''' The sender is cast to FMerge_LookUp, so any other control type throws InvalidCastException;
    ''' the only caller here passes cboImmediateHolding.
    ''' </summary>
    Private Sub objLookUpCommon(ByVal sender As Object)
        Dim objLookup As FMerge_LookUp
        Dim ls_EntityType As String

        objLookup = CType(sender, FMerge_LookUp)
        ' Blank lookup text disables all three grids and skips the currency retrieval, but still
        ' reaches the dirty flag at the end.
        If objLookup.Text.Trim = "" Then
            dgvSelling.Enabled = False
            dgvPurchase.Enabled = False
            dgvUnrealisedProfit.Enabled = False
        Else
            ' Runs on every non-blank change, before the enable decision below.
            pclsTrxAdvIntercoStockEntry.gf_Initializeform(dgvSelling, dgvPurchase, dgvUnrealisedProfit)
            ' Reads the RefEntity column of the entity lookup's selected row. "No" enables the
            ' grids at once; any other value, blank included, needs an immediate holding. When the
            ' sender is cboImmediateHolding, its text was already found non-blank above, so both
            ' branches enable the grids.
            ls_EntityType = cboEntity.Text("RefEntity")
            If ls_EntityType = "No" Then
                dgvSelling.Enabled = True
                dgvPurchase.Enabled = True
                dgvUnrealisedProfit.Enabled = True
            Else
                If cboImmediateHolding.Text.Trim <> "" Then
                    dgvSelling.Enabled = True
                    dgvPurchase.Enabled = True
                    dgvUnrealisedProfit.Enabled = True
                End If
            End If

            ' The same RefEntity value picks the currency source. For "No", gf_RetrieveCurrency
            ' fills the numAddAvr controls for "Average" and the EntityCurrency column is locked
            ' and shaded beige in all three grids. For any other value,
            ' gf_RetrieveRefEntityCurrency is keyed on Fin_Entity_Main_Code and the column lock is
            ' left unchanged here.
            If cboEntity.Text.Trim <> "" Then
                If ls_EntityType = "No" Then
                    FMergeBusiness.clsExtended.gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")
                    dgvSelling.Columns("EntityCurrency").ReadOnly = True
                    dgvSelling.Columns("EntityCurrency").DefaultCellStyle.BackColor = Color.Beige
                    dgvPurchase.Columns("EntityCurrency").ReadOnly = True
                    dgvPurchase.Columns("EntityCurrency").DefaultCellStyle.BackColor = Color.Beige
                    dgvUnrealisedProfit.Columns("EntityCurrency").ReadOnly = True
                    dgvUnrealisedProfit.Columns("EntityCurrency").DefaultCellStyle.BackColor = Color.Beige
                Else
                    FMergeBusiness.clsExtended.gf_RetrieveRefEntityCurrency(cboEntity, "Fin_Entity_Main_Code", numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")
                End If
            End If
        End If
        ' Set on every path, including the blank-text one, so any holding change marks the form
        ' modified.
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
    End Sub

    ''' <summary>
    ''' Runs after the lookup's drop-down grid is bound, since only then do its columns exist. It
    ''' hides the two code columns and relabels Description, so the user picks from subsidiary names
    ''' alone.
    ''' </summary>
    Private Sub cboImmediateHolding_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboImmediateHolding.DataCompleteBinding
        With cboImmediateHolding.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboImmediateHolding_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboImmediateHolding.TextChanged
        ' Uses non-short-circuit And, so both Trim calls are evaluated. If period or entity is
        ' blank, the grids keep their current state and the dirty flag is not touched.
        If cboPeriod.Text.Trim <> "" And cboEntity.Text.Trim <> "" Then
            objLookUpCommon(cboImmediateHolding)
        End If
    End Sub

    ''' <summary>
    ''' The selling handlers pass the grid itself to the shared dgCommon routines, so selling and
    ''' purchase behave alike.
    ''' </summary>
    Private Sub dgvSelling_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgvSelling.RowsAdded
        dgCommonRowAdded(dgvSelling, e)
    End Sub

    ''' <summary>
    ''' The column comes from the first selected cell rather than from e.ColumnIndex. With no
    ''' selection the edit is cancelled. An exception shows a message box, and because e.Cancel
    ''' stays False the edit then goes ahead.
    ''' </summary>
    Private Sub dgvSelling_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvSelling.CellBeginEdit
        Try
            With dgvSelling
                If .SelectedCells.Count > 0 Then
                    pclsTrxAdvIntercoStockEntry.gf_DatagridLookupColumn(dgvSelling, .SelectedCells(0).ColumnIndex, cboEntity, cboImmediateHolding)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvSelling_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSelling.CellEndEdit
        dgCommonCellEndEdit(dgvSelling, e)
    End Sub

    ''' <summary>
    ''' Reuses the end-edit path, so dgCommonCellEndEdit runs on both CellEndEdit and CellLeave for
    ''' an edited cell, and also when a cell is left without being edited.
    ''' </summary>
    Private Sub dgvSelling_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSelling.CellLeave
        dgvSelling_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvSelling_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSelling.CellValueChanged
        dgCommonCellValueChanged(dgvSelling, e)
    End Sub

    ''' <summary>
    ''' Mirrors the selling grid's handlers, with dgvPurchase passed to the shared routines.
    ''' </summary>
    Private Sub dgvPurchase_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgvPurchase.RowsAdded
        dgCommonRowAdded(dgvPurchase, e)
    End Sub

    Private Sub dgvPurchase_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvPurchase.CellBeginEdit
        Try
            With dgvPurchase
                If .SelectedCells.Count > 0 Then
                    pclsTrxAdvIntercoStockEntry.gf_DatagridLookupColumn(dgvPurchase, .SelectedCells(0).ColumnIndex, cboEntity, cboImmediateHolding)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvPurchase_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPurchase.CellEndEdit
        dgCommonCellEndEdit(dgvPurchase, e)
    End Sub

    Private Sub dgvPurchase_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPurchase.CellLeave
        dgvPurchase_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvPurchase_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPurchase.CellValueChanged
        dgCommonCellValueChanged(dgvPurchase, e)
    End Sub

    Private Sub dgvUnrealisedProfit_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgvUnrealisedProfit.RowsAdded
        ' Errors in the fixed-column block below end formatting of that row without a message.
        Try
            With dgvUnrealisedProfit

                ' A grid with exactly one column is left unformatted.
                If .ColumnCount = 1 Then Exit Sub
                Try
                    ' Each Manual flag decides whether its paired value cell is editable. False
                    ' gives a read-only beige cell; any other value, e.g. True, gives an editable
                    ' white one. A value that cannot be compared with False throws, and the catch
                    ' then locks the cell. Only the row at e.RowIndex is handled, not the further
                    ' e.RowCount − 1 rows of the same event.
                    If .Rows(e.RowIndex).Cells("ManualInventoryAmt").Value = False Then

                        .Rows(e.RowIndex).Cells("InventoryAmt").ReadOnly = True
                        .Rows(e.RowIndex).Cells("InventoryAmt").Style.BackColor = Color.Beige
                    Else

                        .Rows(e.RowIndex).Cells("InventoryAmt").ReadOnly = False
                        .Rows(e.RowIndex).Cells("InventoryAmt").Style.BackColor = Color.White
                    End If
                Catch ex As Exception
                    .Rows(e.RowIndex).Cells("InventoryAmt").ReadOnly = True
                    .Rows(e.RowIndex).Cells("InventoryAmt").Style.BackColor = Color.Beige

                End Try
                Try
                    ' Same rule, pairing ManualUnrealProfit with UnrealProfit.
                    If .Rows(e.RowIndex).Cells("ManualUnrealProfit").Value = False Then

                        .Rows(e.RowIndex).Cells("UnrealProfit").ReadOnly = True
                        .Rows(e.RowIndex).Cells("UnrealProfit").Style.BackColor = Color.Beige
                    Else

                        .Rows(e.RowIndex).Cells("UnrealProfit").ReadOnly = False
                        .Rows(e.RowIndex).Cells("UnrealProfit").Style.BackColor = Color.White
                    End If
                Catch ex As Exception
                    .Rows(e.RowIndex).Cells("UnrealProfit").ReadOnly = True
                    .Rows(e.RowIndex).Cells("UnrealProfit").Style.BackColor = Color.Beige
                End Try
                Try
                    ' Same rule, pairing ManualRate with Rate.
                    If .Rows(e.RowIndex).Cells("ManualRate").Value = False Then

                        .Rows(e.RowIndex).Cells("Rate").ReadOnly = True
                        .Rows(e.RowIndex).Cells("Rate").Style.BackColor = Color.Beige
                    Else

                        .Rows(e.RowIndex).Cells("Rate").ReadOnly = False
                        .Rows(e.RowIndex).Cells("Rate").Style.BackColor = Color.White
                    End If
                Catch ex As Exception
                    .Rows(e.RowIndex).Cells("Rate").ReadOnly = True
                    .Rows(e.RowIndex).Cells("Rate").Style.BackColor = Color.Beige

                End Try

                ' These cells are locked whatever the flags hold. Text and number cells are shaded
                ' beige; the IsBuyer and Manual flag cells are only made read-only, with their
                ' colour unchanged.
                .Rows(e.RowIndex).Cells("LocalValue").ReadOnly = True
                .Rows(e.RowIndex).Cells("LocalValue").Style.BackColor = Color.Beige
                .Rows(e.RowIndex).Cells("Entity").ReadOnly = True
                .Rows(e.RowIndex).Cells("Entity").Style.BackColor = Color.Beige
                .Rows(e.RowIndex).Cells("IsBuyer").ReadOnly = True
                .Rows(e.RowIndex).Cells("Quantity").ReadOnly = True
                .Rows(e.RowIndex).Cells("Quantity").Style.BackColor = Color.Beige
                .Rows(e.RowIndex).Cells("Price").ReadOnly = True
                .Rows(e.RowIndex).Cells("Price").Style.BackColor = Color.Beige

                .Rows(e.RowIndex).Cells("ManualInventoryAmt").ReadOnly = True

                .Rows(e.RowIndex).Cells("ProfitMargin").ReadOnly = True
                .Rows(e.RowIndex).Cells("ProfitMargin").Style.BackColor = Color.Beige


                .Rows(e.RowIndex).Cells("ManualUnrealProfit").ReadOnly = True

                .Rows(e.RowIndex).Cells("EntityCurrency").ReadOnly = True
                .Rows(e.RowIndex).Cells("EntityCurrency").Style.BackColor = Color.Beige


                .Rows(e.RowIndex).Cells("ManualRate").ReadOnly = True

            End With

        Catch ex As Exception

        End Try
    End Sub

    Private Sub dgvUnrealisedProfit_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvUnrealisedProfit.CellBeginEdit
        Try
            With dgvUnrealisedProfit

                ' As in the other two grids, the first selected cell's column is used, and the
                ' edit is cancelled when nothing is selected.
                If .SelectedCells.Count > 0 Then
                    pclsTrxAdvIntercoStockEntry.gf_DatagridLookupColumn(dgvUnrealisedProfit, .SelectedCells(0).ColumnIndex, cboEntity, cboImmediateHolding)

                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
