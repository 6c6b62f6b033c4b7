' Drives the detail side of the SOCIE entry form: stepping through records listed in the summary
' grid, clearing and reloading the input tabs, and keeping the reconciliation totals in step.
' RetrieveFormData loads the record named by sFinCode through pclsTrxSOCIEEntry. It then fills
' each subtotal and its reconciliation box, and ComputeReconcilation sums them and derives the
' variance against the closing balance. The PL and transfer handlers change one subtotal and then
' call ComputeReconcilation again. The handlers share sFinCode, iCurRow, mblnDirty, iDeleteDirty
' and bIsLoadForm with the rest of the class.
Imports FMergeBusiness
Imports DrateTix
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel
Imports System.Data
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Data.SqlClient
Imports MelbeTor
Imports System.Threading


Partial Public Class Trx_SOCIEEntry
    Inherits bsForm
#Region "tollBar"
    '=============================================================================
    'Purpose            : preform edit recurring menu item click
    '-----------------------------------------------------------------------------
    Private Sub tlbBsForm_EditRecurringMenuItem_Click() Handles tlbBsForm.EditRecurringMenuItem_Click
        ' The template form opens modally, so this handler does not return until it is closed.
        Dim frm As New Trx_SOCIEEntry_Template
        frm.ShowDialog()
    End Sub
    '=============================================================================
    'Purpose            : Navigate Up
    '-----------------------------------------------------------------------------
    Private Sub NavigateUp()
        Try
            ' Row 0 is the first row, so at the top of the grid nothing happens and the current
            ' record stays loaded.
            If iCurRow > 0 Then
                ' The code is read before the reload and iCurRow moves only afterwards, so a row
                ' that fails to read leaves the position unchanged. Any exception is reported.
                Dim sPrevCode As String = sFinCode
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_SOCIE_Code").Value
                If RetrieveFormData() = False Then
                    sFinCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = clsData.Modified.No
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    '=============================================================================
    'Purpose            : Navigate Down
    '-----------------------------------------------------------------------------
    Private Sub NavigateDown()
        Try
            ' The upper bound is the last row index; with 5 rows and iCurRow at 4 the condition
            ' fails and no load is attempted.
            If iCurRow < (dgvSummary.dgvData.Rows.Count - 1) Then
                Dim sPrevCode As String = sFinCode
                sFinCode = CStr(dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_SOCIE_Code").Value)
                If RetrieveFormData() = False Then
                    sFinCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = clsData.Modified.No
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
#End Region

    '=============================================================================
    'Purpose            : Clear Form
    '-----------------------------------------------------------------------------
    Private Sub ClearForm()
        ' Every total box is reset to "0" so the reconciliation reads zero until a record is
        ' loaded.
        txtOCITranxTotal.Text = "0"
        txtSOCIETranxTotal.Text = "0"

        With txtPLTotal
            .Text = "0"
            ' The PL box and its button start disabled; RetrieveFormData re-enables them only for
            ' a loaded record whose category and sub category allow it.
            .Enabled = False
            .ReadOnly = True
            .BackColor = Color.White

        End With
        btnPL.Enabled = False

        txtPYAdjBFTotal.Text = "0"
        txtPYAdjTotal.Text = "0"
        txtTransferTotal.Text = "0"
        txtTotalBalBF.Text = "0"
        txtTotalAdjustment.Text = "0"
        txtTotalPYAdj.Text = "0"
        txtTotalOCITranx.Text = "0"
        txtTotalSOCIETranx.Text = "0"
        txtTotalPL.Text = "0"
        txtTotalTransfer.Text = "0"
        txtTotalReconciliation.Text = "0"
        txtBalanceCF.Text = "0"
        txtVariance.Text = "0"

        'dgvOCITranx
        If dgvOCITranx.Rows.Count > 0 Then
            Try
                ' The Try lets the reset continue if Rows.Clear throws, which DataGridView does
                ' when the grid is data-bound; the same pattern repeats for the other four grids.
                dgvOCITranx.Rows.Clear()
            Catch Exp As Exception

            End Try
            dgvOCITranx.Refresh()
        End If

        'dgvSOCIETranx
        If dgvSOCIETranx.Rows.Count > 0 Then
            Try
                dgvSOCIETranx.Rows.Clear()
            Catch Exp As Exception

            End Try
            dgvSOCIETranx.Refresh()
        End If

        'dgvPYAdj
        If dgvPYAdj.Rows.Count > 0 Then
            Try
                dgvPYAdj.Rows.Clear()
            Catch Exp As Exception

            End Try
            dgvPYAdj.Refresh()
        End If

        'dgvTransferTop
        If dgvTransferTop.Rows.Count > 0 Then
            Try
                dgvTransferTop.Rows.Clear()
            Catch Exp As Exception

            End Try
            dgvTransferTop.Refresh()
        End If


        'dgvTransferBottom
        If dgvTransferBottom.Rows.Count > 0 Then
            Try
                dgvTransferBottom.Rows.Clear()
            Catch Exp As Exception

            End Try
            dgvTransferBottom.Refresh()
        End If
        ' Returns the input tabs to their first page so a new or reloaded record always opens on
        ' the same tab.
        Call tabSOCIEInput.SelectTab("tabpOCITranx")
    End Sub

#Region "tabInfomation event"
    '=============================================================================
    'Purpose            : tab Infomation click
    '-----------------------------------------------------------------------------
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the list tab: showing it discards the detail record and reapplies any saved
        ' filter to the summary grid.
        If tabInfomation.SelectedIndex = 0 Then
            'Clear all control to default
            bIsLoadForm = True
            tabSOCIEInput.SelectedIndex = 0

            pclsTrxSOCIEEntry.gf_ClearForm(Me)
            iDeleteDirty = 0

            'Intialize Field
            pclsTrxSOCIEEntry.gf_IntializeForm(dgvSummary, cboPeriod, cboGroup, cboEntity, cboMainCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, dgvTransferTop, dgvTransferBottom, lblPeriod)
            sFinCode = ""

            'Default Total to Zeor
            Call ClearForm()

            bIsLoadForm = False

            mblnDirty = clsData.Modified.No

            ' With no saved filter the summary grid keeps its current view.
            If lFilter = "" Or lFilter = ".........." Then Exit Sub

            ' The filter works on the grid's DataTable view, so setting RowFilter changes which
            ' rows the grid shows.
            dtTable = CType(dgvSummary.dgvData.DataSource, DataTable)
            Dim sRowFilter As String = dtTable.DefaultView.RowFilter
            ' The first and last columns are never searched; only the columns between them are
            ' tried, one at a time.
            For ii As Integer = 1 To dtTable.Columns.Count - 2
                If dtTable.Columns(ii).DataType.Equals(GetType(System.String)) Then
                    ' Quotes are doubled and [, * and % are wrapped in brackets so they match
                    ' literally; "[" is handled before "*" and "%", so the brackets those later
                    ' replacements add are not escaped again. For example 50% becomes 50[%].
                    dtTable.DefaultView.RowFilter = "" & dtTable.Columns(ii).ColumnName & " Like '%" & lFilter.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]") & "%'"
                End If
                ' A column counts as a match only if it has a positive MaxLength and the filtered
                ' view still has rows; the first such column wins and the loop stops.
                If dtTable.Columns(ii).MaxLength > 0 Then
                    If dtTable.DefaultView.Count > 0 Then
                        dgvSummary.dgvData.DataSource = dtTable
                        Exit For
                    End If
                End If
                ' If no column matched by the last one tried, the filter in place before the loop
                ' is restored.
                If ii = dtTable.Columns.Count - 2 Then dtTable.DefaultView.RowFilter = sRowFilter
            Next
        Else
            ' Leaving the list tab starts the detail page with a clean dirty flag and focus on the
            ' period box.
            mblnDirty = clsData.Modified.No
            cboPeriod.Focus()
            ' The filter text is kept so it can be reapplied when the list tab is shown again;
            ' the placeholder clears the one kept before.
            lFilter = dgvSummary.lblFilter.Text
        End If
    End Sub
#End Region
#Region "tabpDetails event"
    '=============================================================================
    'Purpose            : call when leave tab details
    '-----------------------------------------------------------------------------
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        'Clear the error provider if any
        Me.ErrorProvider.Clear()
        ' Returns the input tabs to their first page whenever the details tab loses focus.
        tabSOCIEInput.SelectedIndex = 0
        ' When iClickTime is 1, the save prompt and reset below are skipped.
        If iClickTime = 1 Then
            Exit Sub
        End If

        ' The prompt runs only when focus has moved to the tab strip itself; leaving to another
        ' control does nothing more.
        If tabInfomation.Focused = True Then
            ' gf_CloseForm is given the dirty state; a Yes result saves through the save-and-new
            ' handler, and any other result discards the edits.
            If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                Call tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                ' The discard path repeats the reset done when the list tab is clicked, including
                ' zeroing iDeleteDirty.
                Me.bIsLoadForm = True

                'Clear all control to default

                With pclsTrxSOCIEEntry
                    .gf_ClearForm(Me)

                    'Intialize Field
                    .gf_IntializeForm(Me.dgvSummary, Me.cboPeriod, Me.cboGroup, Me.cboEntity, Me.cboMainCat, Me.dgvOCITranx, Me.dgvSOCIETranx, Me.dgvPYAdj, Me.dgvTransferTop, Me.dgvTransferBottom, Me.lblPeriod)
                End With
                sFinCode = ""

                'Default Total to Zeor
                Call ClearForm()

                iDeleteDirty = 0

                Me.bIsLoadForm = False
                mblnDirty = clsData.Modified.No
            End If
        End If
    End Sub
#End Region
#Region "Retrieve Form Data"
    '=============================================================================
    'Purpose            : Retrieves all data according to the GIFI Code and fills 
    '                   : the entire form with data
    '-----------------------------------------------------------------------------
    Public Function RetrieveFormData() As Boolean
        Try
            ' The progress display runs on a background thread. It is stopped by deactivating
            ' SplashFrom.LoadingCircle1 at the end of the success path and in the Catch.
            Dim thread As System.Threading.Thread = Nothing
            ' The thread is marked background so it cannot keep the process alive; it runs
            ' BackgroundProcessBar at highest priority while the UI thread loads.
            thread = New System.Threading.Thread(AddressOf BackgroundProcessBar)
            thread.Priority = Threading.ThreadPriority.Highest
            thread.IsBackground = True
            thread.Start()

            ' bIsLoadForm stays True while the controls are filled and is reset after the With
            ' block, whether or not the record was found.
            Me.bIsLoadForm = True
            With pclsTrxSOCIEEntry
                ' When gf_RetrieveRecord returns False, none of the totals are recomputed and the
                ' function returns its default False, so the callers restore the previous code.
                If .gf_RetrieveRecord(sFinCode, dgvSummary, cboGroup, cboEntity, cboPeriod, cboMainCat, cboSubCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, dgvTransferTop, dgvTransferBottom, txtPLTotal, btnPL, txtTotalBalBF, txtBalanceCF) = True Then

                    'Performing Calculation (Sub Total, Net and Reconciliation)
                    .gf_TotalDebitCredit(dgvOCITranx, "Amount", txtOCITranxTotal)
                    ' Each grid is summed into its subtotal box, and that subtotal is then passed
                    ' into the matching reconciliation box; the same pair of steps repeats for
                    ' each section.
                    pclsCashFlowStatement.gf_ComputeReconciliationObj(txtOCITranxTotal, txtTotalOCITranx)

                    .gf_TotalDebitCredit(dgvSOCIETranx, "Amount", txtSOCIETranxTotal)
                    pclsCashFlowStatement.gf_ComputeReconciliationObj(txtSOCIETranxTotal, txtTotalSOCIETranx)

                    pclsCashFlowStatement.gf_ComputeReconciliationObj(txtPLTotal, txtTotalPL)

                    ' The prior-year adjustment grid is summed twice: "Amount" feeds the
                    ' prior-year adjustment total and "BFAmount" feeds the brought-forward
                    ' adjustment total.
                    .gf_TotalDebitCredit(dgvPYAdj, "Amount", txtPYAdjTotal)
                    pclsCashFlowStatement.gf_ComputeReconciliationObj(txtPYAdjTotal, txtTotalPYAdj)

                    .gf_TotalDebitCredit(dgvPYAdj, "BFAmount", txtPYAdjBFTotal)
                    pclsCashFlowStatement.gf_ComputeReconciliationObj(txtPYAdjBFTotal, txtTotalAdjustment)


                    ' The transfer net is taken from the top transfer grid only, with the sub
                    ' category passed along.
                    .gs_Compute_Net(txtTransferTotal, dgvTransferTop, cboSubCat, "Amount")
                    pclsCashFlowStatement.gf_ComputeReconciliationObj(txtTransferTotal, txtTotalTransfer)
                    ' This runs only after all six reconciliation inputs above are set, because it
                    ' reads every one of them.
                    Call ComputeReconcilation()

                    ' The category type is read only when a main category is chosen; an empty type
                    ' skips the PL check.
                    Dim sCatType As String = ""
                    If Trim(cboMainCat.Text) <> "" Then
                        sCatType = cboMainCat.Text("Fin_SOCIE_CategoryType")
                    End If
                    If sCatType <> "" Then
                        ' Only for these two category types, and only when
                        ' gf_SubCatEnablePLControl approves the sub category, is the PL box made
                        ' editable.
                        If sCatType = "269" Or sCatType = "372" Then
                            Dim blnIsEnablePL As Boolean = False
                            blnIsEnablePL = .gf_SubCatEnablePLControl(cboSubCat)
                            If blnIsEnablePL = True Then
                                ' Layout is suspended while the PL controls change, then the form
                                ' is repainted and messages pumped so the change shows while the
                                ' progress thread is still running.
                                Me.SuspendLayout()
                                With txtPLTotal
                                    .Enabled = True
                                    .ReadOnly = False
                                End With
                                btnPL.Enabled = True
                                Me.ResumeLayout()
                                Me.Refresh()
                                Application.DoEvents()
                            End If
                        End If
                    End If
                    ' A successful load switches to the details tab, so navigating from the list
                    ' lands on the record.
                    tabInfomation.SelectTab("tabpDetails")

                    cboPeriod.Focus()
                    'Enable the Delete Record Menu
                    iDeleteDirty = 1
                    mblnDirty = clsData.Modified.No

                    'Set Focus
                    cboPeriod.Focus()
                    ' This is the only place True is set; every other path, including the Catch,
                    ' returns False.
                    RetrieveFormData = True
                End If
            End With
            Me.bIsLoadForm = False

            ' These steps run after both success and a False from gf_RetrieveRecord, so the cursor
            ' and the loading circle are reset in both cases.
            System.Windows.Forms.Cursor.Current = Cursors.Default
            Windows.Forms.Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            ' The Nothing check keeps a failure before the splash form exists from raising a
            ' second exception inside the handler.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
            bIsLoadForm = False

        End Try


    End Function
#End Region
    '=============================================================================
    'Purpose            : recompute reconcilation
    '-----------------------------------------------------------------------------
    Private Sub RetrieveRecontotal()
        With pclsTrxSOCIEEntry
            ' gf_ReconcilationMovement recomputes the opening and closing balances for the chosen
            ' period, sub category, group and entity before the totals are summed again.
            .gf_ReconcilationMovement(txtTotalBalBF, txtBalanceCF, cboPeriod.Text("Fin_Period_Code"), cboSubCat, cboGroup, cboEntity)
            ComputeReconcilation()
        End With

    End Sub
    '=============================================================================
    'Purpose            : Compute Reconcilation
    '-----------------------------------------------------------------------------
    Private Sub ComputeReconcilation()
        Try
            ' Any exception here is swallowed, leaving the previous reconciliation and variance
            ' text in place.
            Dim dbTotal As Double = 0
            ' Seven boxes are added after each is converted with clsExtended.IsDBNumberNull. For
            ' example 1000 + 0 + 50 + 200 + 0 + 300 + (-100) gives 1450.
            dbTotal = clsExtended.IsDBNumberNull(txtTotalBalBF.Text) + clsExtended.IsDBNumberNull(txtTotalAdjustment.Text) + clsExtended.IsDBNumberNull(txtTotalPYAdj.Text) + clsExtended.IsDBNumberNull(txtTotalOCITranx.Text) + clsExtended.IsDBNumberNull(txtSOCIETranxTotal.Text) + clsExtended.IsDBNumberNull(txtTotalPL.Text) + clsExtended.IsDBNumberNull(txtTotalTransfer.Text)
            txtTotalReconciliation.Text = clsExtended.FormatNumber(dbTotal, False)
            dbTotal = 0
            ' The variance is the formatted reconciliation total read back minus the closing
            ' balance, so any rounding in FormatNumber carries into it; 1450 against a closing
            ' balance of 1450 gives 0.
            dbTotal = clsExtended.IsDBNumberNull(txtTotalReconciliation.Text) - clsExtended.IsDBNumberNull(txtBalanceCF.Text)
            txtVariance.Text = clsExtended.FormatNumber(dbTotal, False)
        Catch ex As Exception

        End Try
    End Sub
    '=============================================================================
    'Purpose            : validate of pl control
    '-----------------------------------------------------------------------------
    Private Sub txtPLTotal_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPLTotal.Validated
        ' A validated PL edit marks the record modified before anything is recomputed.
        mblnDirty = clsData.Modified.yes
        Me.ErrorProvider.Clear()
        pclsCashFlowStatement.gf_ComputeReconciliationObj(txtPLTotal, txtTotalPL)
        ' Unlike the button path, a typed PL value also refreshes the opening and closing balances
        ' before the variance is recomputed.
        Call RetrieveRecontotal()


    End Sub
    '=============================================================================
    'Purpose            : click of the pl subteam
    '-----------------------------------------------------------------------------
    Private Sub btnPL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPL.Click
        Try
            ' The wait cursor and the progress thread cover the server call that fetches the PL
            ' amount.
            Me.Cursor = Cursors.WaitCursor
            Dim thread As System.Threading.Thread = Nothing
            thread = New System.Threading.Thread(AddressOf BackgroundProcessBar)
            thread.Priority = Threading.ThreadPriority.Highest
            thread.IsBackground = True
            thread.Start()


            ' The amount is formatted before it is stored, so the reconciliation reads the same
            ' text a user would see.
            txtPLTotal.Text = clsExtended.FormatNumber(pclsTrxSOCIEEntry.gf_SOCIEPLAmount(cboPeriod, cboGroup, cboEntity, cboMainCat, cboSubCat), False)
            pclsCashFlowStatement.gf_ComputeReconciliationObj(txtPLTotal, txtTotalPL)


            Call ComputeReconcilation()
            Me.Cursor = Cursors.Default
            Windows.Forms.Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub
    '=============================================================================
    'Purpose            : Click of the transfer control
    '-----------------------------------------------------------------------------
    Private Sub btnTransfer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTransfer.Click
        ' Both transfer buttons hold bIsLoadForm True while the transfer grids are rewritten and
        ' release it at the end.
        Me.bIsLoadForm = True
        With pclsTrxSOCIEEntry
            ' When gf_ValidateBatchProcessUserSecurities returns False, nothing moves and the
            ' record is not marked dirty.
            If .gf_ValidateBatchProcessUserSecurities = True Then
                ' The final False selects the plain transfer; the clear-post button passes True
                ' and otherwise takes the same steps.
                .gs_TransferPageButtonClick(dgvTransferBottom, dgvTransferTop, cboPeriod, cboSubCat, False)
                pclsTrxSOCIEEntry.gs_Compute_Net(txtTransferTotal, dgvTransferTop, cboSubCat, "Amount")
                pclsCashFlowStatement.gf_ComputeReconciliationObj(txtTransferTotal, txtTotalTransfer)
                Call ComputeReconcilation()

                ' The record is marked dirty only after the transfer total and reconciliation have
                ' been recomputed.
                mblnDirty = clsData.Modified.yes
            End If
        End With
        Me.bIsLoadForm = False
    End Sub
    '=============================================================================
    'Purpose            : click of the transfer clear all post
    '-----------------------------------------------------------------------------
    Private Sub btnTransferClearPost_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTransferClearPost.Click
        Me.bIsLoadForm = True
        With pclsTrxSOCIEEntry
            If .gf_ValidateBatchProcessUserSecurities = True Then
                ' After the transfer call, the transfer total is rebuilt from the top grid and the
                ' reconciliation recomputed, just as for the plain transfer.
                .gs_TransferPageButtonClick(dgvTransferBottom, dgvTransferTop, cboPeriod, cboSubCat, True)
                pclsTrxSOCIEEntry.gs_Compute_Net(txtTransferTotal, dgvTransferTop, cboSubCat, "Amount")
                pclsCashFlowStatement.gf_ComputeReconciliationObj(txtTransferTotal, txtTotalTransfer)
                Call ComputeReconcilation()

                mblnDirty = clsData.Modified.yes
            End If
        End With
        Me.bIsLoadForm = False

    End Sub

End Class
