' Handles the form's grid and toolbar events: loading a record from the summary grid, recomputing
' the four editable grids, opening the display-row dialog, and closing or deleting. Each editable
' grid uses the same cycle. CellValueChanged sets the shared bCellIsChange flag when a watched
' amount column receives a non-empty value. CellEndEdit, which CellLeave also runs, copies that
' row's amounts into the backing DataTable, calls gf_DGVCompute with the grid's section number,
' and clears the flag. Code that fills the form sets blnLoadForm to True, so those fills do not
' raise the flag.
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports DrateTix

Partial Public Class M_InvTELNODORSetup_Main
    Inherits bsForm

    ''' <summary>
    ''' Loads the record whose code is in the double-clicked summary row, then switches to the
    ''' details tab ready for editing.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' With an empty summary there is no current row to read, so the handler stops here.
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinCode = CStr(dgvSummary.dgvData.CurrentRow.Cells("Fin_InvTELNODORSetupCode").Value)
        ' blnLoadForm stays True only while RetrieveFormData fills the grids, so the
        ' CellValueChanged handlers skip raising bCellIsChange for loaded values.
        blnLoadForm = True
        RetrieveFormData()
        blnLoadForm = False
        tabInfomation.SelectTab("tabpDetails")
        txtCode.Focus()
        ' The loaded state is recorded in iDeleteDirty, which the delete handler passes to
        ' gf_DeleteTrans.
        iDeleteDirty = 1
        ' CellValueChanged sets mblnDirty to Yes even during loading, so it is reset here to stop
        ' a freshly loaded record from counting as modified.
        mblnDirty = Modified.No
    End Sub

#Region "Tab DataGridView - Tranxaction Tab"
    ''' <summary>
    ''' Cancels the edit when no cell is selected. Otherwise gf_DatagridLookupColumn prepares the
    ''' edited column, using grid id 0 for the transaction grid.
    ''' </summary>
    Private Sub dgvTranx_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvTranx.CellBeginEdit
        Try
            With dgvTranx
                If .SelectedCells.Count > 0 Then
                    pclsMInvTELNODORSetup.gf_DatagridLookupColumn(0, dgvTranx, e.ColumnIndex)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            ' On an error the message is shown, but e.Cancel stays unset, so the edit still goes
            ' ahead.
            MsgBox(ex.Message)
            Exit Sub
        End Try
    End Sub

    Private Sub dgvTranx_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTranx.CellEndEdit
        Try
            With dgvTranx
                If .SelectedCells.Count > 0 Then
                    ' Clears any error text left on the first selected cell, whether or not a
                    ' recompute follows.
                    .SelectedCells.Item(0).ErrorText = ""
                    ' Only runs when CellValueChanged flagged an amount change, so leaving an
                    ' unchanged cell costs no recompute.
                    If bCellIsChange = True Then
                        ' Grid row e.RowIndex is written to table row e.RowIndex, which relies on
                        ' the grid and dtblTranx keeping the same row order.
                        If dtblTranx.Rows.Count > 0 Then
                            ' Each amount passes through clsExtended.IsDBNumberNull before it is
                            ' stored, so the table gets that routine's normalised value and not
                            ' the raw cell object.
                            dtblTranx.Rows(e.RowIndex)("SalesAmt") = clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("SalesAmt").Value)
                            dtblTranx.Rows(e.RowIndex)("COSAmt") = clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("COSAmt").Value)
                            dtblTranx.Rows(e.RowIndex)("AdjAmt") = clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("AdjAmt").Value)
                        End If
                        ' Section 0 identifies the transaction grid. Every grid, its table and the
                        ' tax rate category combo are passed on each call, whichever grid was
                        ' edited.
                        pclsMInvTELNODORSetup.gf_DGVCompute(0, e.RowIndex, dgvTranx, dtblTranx, dgvSales, dtblSales, dgvCost, dtblCosts, dgvUnrealProf, dtblUnrealProf, dgvDTA, dtblDTA, cboTaxRateCategory, dgvDisp, dtblDisp)
                        ' Clearing the flag means that when CellLeave and CellEndEdit both run
                        ' this method for one edit, only the first call with the flag set
                        ' recomputes.
                        bCellIsChange = False
                    End If
                End If
            End With
        Catch ex As Exception
            ' Resetting the flag on failure stops a stale change from triggering a recompute the
            ' next time any cell is left.
            bCellIsChange = False
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvTranx_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTranx.CellLeave
        ' Leaving a cell goes through the same commit-and-recompute path as ending an edit.
        dgvTranx_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Raises the recompute flag only for the three transaction amount columns.
    ''' </summary>
    Private Sub dgvTranx_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTranx.CellValueChanged
        ' The form is marked modified on every value change, including changes made while loading.
        mblnDirty = Modified.Yes
        With dgvTranx
            If blnLoadForm = False Then
                ' For example, typing 100 into SalesAmt sets the flag, while editing any other
                ' column only marks the form dirty.
                If e.ColumnIndex = .Columns("SalesAmt").Index Or e.ColumnIndex = .Columns("COSAmt").Index Or e.ColumnIndex = .Columns("AdjAmt").Index Then
                    ' The value tested is the first selected cell's, not the cell named by e.
                    ' Convert.ToString turns Nothing or DBNull into an empty string, so clearing a
                    ' cell does not raise the flag.
                    If Convert.ToString(.SelectedCells.Item(0).Value) <> "" Then
                        bCellIsChange = True
                    End If
                End If
            End If
        End With
    End Sub

#End Region
#Region "Tab DataGridView - Add. Project Sales"

    ''' <summary>
    ''' Same begin-edit rule as the transaction grid, with lookup grid id 1.
    ''' </summary>
    Private Sub dgvSales_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvSales.CellBeginEdit
        Try
            With dgvSales
                If .SelectedCells.Count > 0 Then
                    pclsMInvTELNODORSetup.gf_DatagridLookupColumn(1, dgvSales, e.ColumnIndex)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
    End Sub

    Private Sub dgvSales_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSales.CellEndEdit
        Try
            With dgvSales
                If .SelectedCells.Count > 0 Then
                    .SelectedCells.Item(0).ErrorText = ""
                    If bCellIsChange = True Then
                        If dtblSales.Rows.Count > 0 Then
                            ' Copies the three sales adjustment columns into dtblSales at the same
                            ' row index before recomputing.
                            dtblSales.Rows(e.RowIndex)("EstProjectValueAdj") = clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("EstProjectValueAdj").Value)
                            dtblSales.Rows(e.RowIndex)("AccProjectSalesAdj") = clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("AccProjectSalesAdj").Value)
                            dtblSales.Rows(e.RowIndex)("RecognisedAmt") = clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("RecognisedAmt").Value)
                        End If
                        ' Section 1 identifies the project sales grid.
                        pclsMInvTELNODORSetup.gf_DGVCompute(1, e.RowIndex, dgvTranx, dtblTranx, dgvSales, dtblSales, dgvCost, dtblCosts, dgvUnrealProf, dtblUnrealProf, dgvDTA, dtblDTA, cboTaxRateCategory, dgvDisp, dtblDisp)
                        bCellIsChange = False
                    End If
                End If
            End With
        Catch ex As Exception
            bCellIsChange = False
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvSales_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSales.CellLeave
        dgvSales_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Only EstProjectValueAdj, AccProjectSalesAdj and RecognisedAmt raise the recompute flag for
    ''' this grid.
    ''' </summary>
    Private Sub dgvSales_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSales.CellValueChanged
        mblnDirty = Modified.Yes
        With dgvSales
            If blnLoadForm = False Then
                If e.ColumnIndex = .Columns("EstProjectValueAdj").Index Or e.ColumnIndex = .Columns("AccProjectSalesAdj").Index Or e.ColumnIndex = .Columns("RecognisedAmt").Index Then
                    If Convert.ToString(.SelectedCells.Item(0).Value) <> "" Then
                        bCellIsChange = True
                    End If
                End If
            End If
        End With
    End Sub

#End Region
#Region "Tab DataGridView - Additional Costs"

    ''' <summary>
    ''' Same begin-edit rule, and it also passes lookup grid id 1, as the sales grid does.
    ''' </summary>
    Private Sub dgvCost_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvCost.CellBeginEdit
        Try
            With dgvCost
                If .SelectedCells.Count > 0 Then
                    pclsMInvTELNODORSetup.gf_DatagridLookupColumn(1, dgvCost, e.ColumnIndex)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
    End Sub

    Private Sub dgvCost_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCost.CellEndEdit
        Try
            With dgvCost
                If .SelectedCells.Count > 0 Then
                    .SelectedCells.Item(0).ErrorText = ""
                    If bCellIsChange = True Then
                        If dtblCosts.Rows.Count > 0 Then
                            ' Copies the three cost columns into dtblCosts at the same row index
                            ' before recomputing.
                            dtblCosts.Rows(e.RowIndex)("EstProjectCostAdj") = clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("EstProjectCostAdj").Value)
                            dtblCosts.Rows(e.RowIndex)("AccCostAdj") = clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("AccCostAdj").Value)
                            dtblCosts.Rows(e.RowIndex)("CostIncurred") = clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("CostIncurred").Value)
                        End If
                        ' Section 2 identifies the additional costs grid.
                        pclsMInvTELNODORSetup.gf_DGVCompute(2, e.RowIndex, dgvTranx, dtblTranx, dgvSales, dtblSales, dgvCost, dtblCosts, dgvUnrealProf, dtblUnrealProf, dgvDTA, dtblDTA, cboTaxRateCategory, dgvDisp, dtblDisp)
                        bCellIsChange = False
                    End If
                End If
            End With
        Catch ex As Exception
            bCellIsChange = False
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvCost_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCost.CellLeave
        dgvCost_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Only EstProjectCostAdj, AccCostAdj and CostIncurred raise the recompute flag for this grid.
    ''' </summary>
    Private Sub dgvCost_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCost.CellValueChanged
        mblnDirty = Modified.Yes
        With dgvCost
            If blnLoadForm = False Then
                If e.ColumnIndex = .Columns("EstProjectCostAdj").Index Or e.ColumnIndex = .Columns("AccCostAdj").Index Or e.ColumnIndex = .Columns("CostIncurred").Index Then
                    If Convert.ToString(.SelectedCells.Item(0).Value) <> "" Then
                        bCellIsChange = True
                    End If
                End If
            End If
        End With
    End Sub

#End Region
#Region "Tab DataGridView - DTA"

    ''' <summary>
    ''' Same begin-edit rule, with lookup grid id 2.
    ''' </summary>
    Private Sub dgvDTA_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDTA.CellBeginEdit
        Try
            With dgvDTA
                If .SelectedCells.Count > 0 Then
                    pclsMInvTELNODORSetup.gf_DatagridLookupColumn(2, dgvDTA, e.ColumnIndex)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
    End Sub

    Private Sub dgvDTA_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDTA.CellEndEdit
        Try
            With dgvDTA
                If .SelectedCells.Count > 0 Then
                    .SelectedCells.Item(0).ErrorText = ""
                    If bCellIsChange = True Then
                        If dtblDTA.Rows.Count > 0 Then
                            ' DTAAdj is the only column copied back from this grid.
                            dtblDTA.Rows(e.RowIndex)("DTAAdj") = clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("DTAAdj").Value)
                        End If
                        ' Section 4 identifies the DTA grid.
                        pclsMInvTELNODORSetup.gf_DGVCompute(4, e.RowIndex, dgvTranx, dtblTranx, dgvSales, dtblSales, dgvCost, dtblCosts, dgvUnrealProf, dtblUnrealProf, dgvDTA, dtblDTA, cboTaxRateCategory, dgvDisp, dtblDisp)
                        bCellIsChange = False
                    End If
                End If
            End With
        Catch ex As Exception
            bCellIsChange = False
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvDTA_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDTA.CellLeave
        dgvDTA_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Only DTAAdj raises the recompute flag for this grid.
    ''' </summary>
    Private Sub dgvDTA_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDTA.CellValueChanged
        mblnDirty = Modified.Yes
        With dgvDTA
            If blnLoadForm = False Then
                If e.ColumnIndex = .Columns("DTAAdj").Index Then
                    If Convert.ToString(.SelectedCells.Item(0).Value) <> "" Then
                        bCellIsChange = True
                    End If
                End If
            End If
        End With
    End Sub

#End Region

#Region "DataGridView - Display Section"

    ''' <summary>
    ''' Clicking column index 6 of a display row opens a modal dialog for that period. Clicks on
    ''' other columns do nothing.
    ''' </summary>
    Private Sub dgvDisp_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDisp.CellClick
        Try
            With dgvDisp
                If .SelectedCells.Count > 0 Then
                    If e.ColumnIndex = 6 Then
                        ' The row's RowIndex cell is treated as one-based. A value of 3 leads to a
                        ' recompute of transaction row 2 once the dialog returns.
                        Dim iRow As Integer = CInt(.Rows(e.RowIndex).Cells("RowIndex").Value)
                        Dim sFinPerCode As String = CStr(.Rows(e.RowIndex).Cells("Fin_Period_Code").Value)
                        Dim sFinYearCode As String = CStr(.Rows(e.RowIndex).Cells("Fin_Year_Code").Value)
                        Dim sPeriod As String = CStr(.Rows(e.RowIndex).Cells("Period").Value)
                        ' The year comes from the display year filter combo, not from the clicked
                        ' row.
                        Dim sYearNo As String = cboDispYearFilter.Text
                        Dim frmDisp As M_InvTELNODORSetup_Disp

                        ' dtblTranx, dtblUnrealProf and dtblDisp are DataTable references, so
                        ' edits made in the dialog act on the same tables this form uses.
                        frmDisp = New M_InvTELNODORSetup_Disp(sYearNo, sPeriod, sFinPerCode, sFinYearCode, dtblTranx, dtblUnrealProf, dtblDisp, Me.Name)
                        frmDisp.ShowDialog()
                        ' The form is marked modified and the transaction section is recomputed
                        ' only when the dialog reports that it changed something.
                        If frmDisp.blnDirty = True Then
                            mblnDirty = Modified.Yes
                            pclsMInvTELNODORSetup.gf_DGVCompute(0, iRow - 1, dgvTranx, dtblTranx, dgvSales, dtblSales, dgvCost, dtblCosts, dgvUnrealProf, dtblUnrealProf, dgvDTA, dtblDTA, cboTaxRateCategory, dgvDisp, dtblDisp)
                        End If
                        ' A form shown with ShowDialog is hidden, not disposed, when it closes, so
                        ' it is closed and disposed here explicitly.
                        frmDisp.Close()
                        frmDisp.Dispose()
                        frmDisp = Nothing
                    End If
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

#Region "Tool Bar Functions"

    ''' <summary>
    ''' iClickTime is 1 only while the close prompt and any save-and-close run, and it returns to 0
    ''' afterwards.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        Dim iResult As DialogResult
        iResult = gf_CloseForm(Me, mblnDirty)
        ' Yes saves and closes. No drops the pending changes by clearing the dirty flag. Any other
        ' answer leaves the form and its dirty state as they were.
        If iResult = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf iResult = DialogResult.No Then
            mblnDirty = Modified.No
        End If
        iClickTime = 0
    End Sub

    ''' <summary>
    ''' The delete runs only if each check passes in turn: user security, the confirmation from
    ''' gf_DeleteTrans, delete validation, the YL record check, and the delete itself. If any step
    ''' returns false, the form is left unchanged.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMInvTELNODORSetup
            If .gf_ValidateUserSecurities(False) Then
                If gf_DeleteTrans(iDeleteDirty) = Windows.Forms.DialogResult.Yes Then
                    If .gf_ValidateDelete(Me.sFinCode, blnTransactionSave) Then
                        If .gf_ValidateYLRecord(Me.ErrorProvider, Me.sFinCode, True, Me.cboPeriod) Then
                            If .gf_DeleteRecord(Me.sFinCode, True, Me.Name) Then
                                ' blnLoadForm is True while the form is cleared and reinitialised,
                                ' so CellValueChanged does not flag recomputes as the grids are
                                ' emptied and refilled.
                                .gf_ClearForm(Me)
                                blnLoadForm = True
                                iDeleteDirty = 0
                                Call ClearForm()
                                ' Rebuilds the summary, the editable grids, their tables and every
                                ' combo and year filter for a blank entry.
                                .gf_IntializeForm(Me.dgvSummary, Me.dgvTranx, Me.dgvSales, Me.dgvCost, Me.dgvUnrealProf, Me.dgvDTA, Me.cboPeriod, _
                                                  Me.cboSellingEntity, Me.cboBuyingEntity, Me.cboTranxYearFilter, Me.cboSalesYearFilter, Me.cboCostYearFilter, Me.cboUnrealProfYearFilter, _
                                                  Me.cboDTAYearFilter, Me.dtblTranx, Me.dtblSales, Me.dtblCosts, Me.dtblUnrealProf, Me.dtblDTA, Me.cboInvestingCo, _
                                                  Me.cboYear, Me.cboLinkSetup, Me.Name, Me.dgvDisp, Me.cboDispYearFilter, Me.dtblDisp)
                                tabInfomation.SelectTab("tabpDetails")
                                Call clearTabControlData()
                                ps_rbtnCheckedChanged_Details(True)
                                txtCode.Focus()
                                ' Resetting forces the form back to unmodified, because refilling
                                ' the grids above set mblnDirty through CellValueChanged.
                                ' iDeleteDirty returns to 0, so no loaded record is recorded until
                                ' the next summary double-click.
                                mblnDirty = Modified.No
                                iDeleteDirty = 0
                                blnLoadForm = False
                            End If
                        End If
                    End If
                End If
            End If
        End With
    End Sub

#End Region

End Class
