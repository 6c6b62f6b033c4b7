' Toolbar and link-label handlers for the cash flow statement form, all working through the shared
' pclsCashFlowStatement object and the form state sFinCode, bIsLoadForm, DeleteDirty and
' mblnDirty. Two handlers refresh a grid's row amounts, total the grid and rerun the
' reconciliation. Every save path checks user rights, then validates the whole form, then saves.
' After a successful save or delete the form is reset with bIsLoadForm held True, sFinCode emptied
' and the dirty flags cleared. Save, recalculation and error paths show a wait cursor and a
' loading indicator, then turn both off again.
Option Explicit On 

Imports FMergeBusiness.clsData
Imports MelbeTor
Imports Microsoft.Reporting.WinForms
Imports DrateTix

Partial Public Class Trx_CashFlowStatement
    Inherits DrateTix.bsForm

#Region " Constants "

#End Region

#Region " Variables "

#End Region

#Region " Controls "

#End Region

#Region " Events "

    ''' <summary>
    ''' Refreshes each non-cash row whose first cell holds a value. The key comes from that cell's
    ''' Tag, and the filter from the selected period, group and entity. Rows with an empty first
    ''' cell keep their old amount. Nothing happens when the grid has no rows.
    ''' </summary>
    Private Sub llblNonCash_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles llblNonCash.Click
        Try
            With Me.dgvNonCashIncome
                If .Rows.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To .Rows.Count - 1 Step 1
                        If .Rows(i).Cells(0).Value Is Nothing = False Then
                            .Rows(i).Cells(2).Value = FMergeBusiness.clsExtended.FormatNumber(Me.pclsCashFlowStatement.gf_NonCashIncomeExpenditureAmount(CType(.Rows(i).Cells(0), DataGridViewCell).Tag, Me.cboPeriod, Me.cboGroup, Me.cboEntity), False)
                        End If
                    Next

                    ' The total is read back from the grid, so it must come after every row amount
                    ' is rewritten. The reconciliation box is then derived from txtIncomeTotal.
                    Me.pclsCashFlowStatement.gf_TotalDebitCredit(Me.dgvNonCashIncome, Me.txtIncomeTotal)
                    Me.pclsCashFlowStatement.gf_ComputeReconciliationObj(Me.txtIncomeTotal, Me.txtReconciliationNonCash)

                    ' The forex impact is reloaded and the overall reconciliation recomputed only
                    ' when the grid had rows to refresh.
                    pf_RetreiveDataImpactOnForex()
                    ComputeReconcilation()

                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the non-cash refresh but for the MI acquisition and disposal grid, and also
    ''' passes the selected sub-category. The lookups run while a wait cursor and a loading
    ''' indicator are shown.
    ''' </summary>
    Private Sub llblMIAcqDisp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles llblMIAcqDisp.Click
        Try
            With Me.dgvMIAcqDisp
                If .Rows.Count > 0 Then
                    Dim i As Integer
                    Dim sThread As System.Threading.Thread
                    My.Forms.mdiMain.Cursor = Cursors.WaitCursor
                    sThread = Nothing
                    ' The indicator runs on its own background thread, so it can animate while
                    ' this thread is busy with the lookups. Because it is a background thread, it
                    ' does not keep the process alive. It is stopped later by setting
                    ' SplashFrom.LoadingCircle1.Active to False.
                    sThread = New System.Threading.Thread(AddressOf ObreRix.globalModule.BackgroundProcessBar)
                    sThread.Priority = System.Threading.ThreadPriority.Highest
                    sThread.IsBackground = True
                    sThread.Start()

                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1 Step 1
                            If .Rows(i).Cells(0).Value Is Nothing = False Then
                                .Rows(i).Cells(2).Value = FMergeBusiness.clsExtended.FormatNumber(Me.pclsCashFlowStatement.gf_MIAcqDispAmount(CType(.Rows(i).Cells(0), DataGridViewCell).Tag, Me.cboPeriod, Me.cboGroup, Me.cboEntity, Me.cboSubCat), False)
                            End If
                        Next
                    End If

                    Me.pclsCashFlowStatement.gf_TotalDebitCredit(Me.dgvMIAcqDisp, Me.txtMIAcqDispTotal)
                    Me.pclsCashFlowStatement.gf_ComputeReconciliationObj(Me.txtMIAcqDispTotal, Me.txtReconciliationMIAcqDisp)

                    ComputeReconcilation()
                    My.Forms.mdiMain.Cursor = Cursors.Default
                    ' DoEvents on both sides of stopping the indicator lets pending window
                    ' messages, including the cursor reset, be handled before the handler returns.
                    System.Windows.Forms.Application.DoEvents()
                    SplashFrom.LoadingCircle1.Active = False
                    System.Windows.Forms.Application.DoEvents()
                End If
            End With
        Catch ex As Exception
            ' On any error the cursor and indicator are reset before the error is reported, so the
            ' form is not left looking busy. The Nothing check covers a failure before SplashFrom
            ' exists.
            My.Forms.mdiMain.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation first, passing DeleteDirty. It then checks rights and validates the
    ''' record against the period, and either failure exits without deleting. The form is reset only
    ''' when gf_DeleteRecord reports success.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        If FMergeBusiness.clsData.gf_DeleteInfo(Me.DeleteDirty, False) = Windows.Forms.DialogResult.Yes Then

            With Me.pclsCashFlowStatement

                If .gf_ValidateUserSecurities(False) = False Then Exit Sub
                If .gf_ValidateRecord(Me.fMdiForm.ErrorProvider, Me.sFinCode, True, Me.cboPeriod) = False Then Exit Sub

                If .gf_DeleteRecord(Me.sFinCode, True, Me.Name) Then
                    ' bIsLoadForm stays True for the whole reset, from gf_ClearForm through
                    ' gf_IntializeForm, and is set back to False only after the grids and combos
                    ' are reloaded.
                    Me.bIsLoadForm = True
                    .gf_ClearForm(Me)
                    Me.tabInfomation.SelectTab("tabpDetails")
                    ' Emptying sFinCode detaches the form from the deleted record. Later
                    ' validation and saves then receive an empty code.
                    Me.sFinCode = ""
                    Me.ClearForm()
                    Me.pclsCashFlowStatement.gf_IntializeForm(Me.dgvSummary, Me.cboPeriod, Me.cboGroup, Me.cboEntity, Me.cboMainCat, Me.dgvCashFlowMovement, Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.cboCashFlowHeader, Me.lblPeriod, Me.dgvMIAcqDisp)
                    Me.cboPeriod.Focus()
                    Me.bIsLoadForm = False
                    ' Both flags are cleared so the now blank form is not reported as having
                    ' pending changes.
                    Me.DeleteDirty = 0
                    Me.mblnDirty = FMergeBusiness.clsData.Modified.No
                End If

            End With
        End If
    End Sub

    ''' <summary>
    ''' Validation covers every input grid, combo and the amount box before anything is saved. The
    ''' form closes only if gf_SaveRecord returns True. If the save fails, the form stays open with
    ''' its data.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With Me.pclsCashFlowStatement
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(Me.fMdiForm.ErrorProvider, Me.cboPeriod, Me.cboGroup, Me.cboEntity, Me.cboMainCat, Me.cboSubCat, Me.dgvCashFlowMovement, Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.cboCashFlowHeader, Me.cboTransactionDesc, Me.txtAmount, Me.tabCashFlowInput, Me.dgvMIAcqDisp, Me.sFinCode) Then
                    Dim sThread As System.Threading.Thread
                    My.Forms.mdiMain.Cursor = Cursors.WaitCursor
                    sThread = Nothing
                    sThread = New System.Threading.Thread(AddressOf ObreRix.globalModule.BackgroundProcessBar)
                    sThread.Priority = System.Threading.ThreadPriority.Highest
                    sThread.IsBackground = True
                    sThread.Start()
                    If .gf_SaveRecord(Me.sFinCode, Me.cboGroup, Me.cboEntity, Me.cboPeriod, Me.cboSubCat, Me.dgvCashFlowMovement, Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.cboTransactionDesc, Me.txtAmount, Me.dgvMIAcqDisp, Me.chkEditCFForexDifference, Me.txtCashFlowForex, Me.Name) Then
                        ' The dirty flag is cleared before Close so the closing form is treated as
                        ' saved.
                        Me.mblnDirty = FMergeBusiness.clsData.Modified.No
                        Me.Close()
                    End If
                    ' The cursor and indicator are reset whether or not the save succeeded.
                    My.Forms.mdiMain.Cursor = Cursors.Default
                    System.Windows.Forms.Application.DoEvents()
                    SplashFrom.LoadingCircle1.Active = False
                    System.Windows.Forms.Application.DoEvents()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same check-validate-save order as save-and-close. On success the form is reset to a blank
    ''' new entry instead of closing, and focus returns to the period combo.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click

        With Me.pclsCashFlowStatement
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(Me.fMdiForm.ErrorProvider, Me.cboPeriod, Me.cboGroup, Me.cboEntity, Me.cboMainCat, Me.cboSubCat, Me.dgvCashFlowMovement, Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.cboCashFlowHeader, Me.cboTransactionDesc, Me.txtAmount, Me.tabCashFlowInput, Me.dgvMIAcqDisp, Me.sFinCode) Then
                    Dim sThread As System.Threading.Thread
                    My.Forms.mdiMain.Cursor = Cursors.WaitCursor
                    sThread = Nothing
                    sThread = New System.Threading.Thread(AddressOf ObreRix.globalModule.BackgroundProcessBar)
                    sThread.Priority = System.Threading.ThreadPriority.Highest
                    sThread.IsBackground = True
                    sThread.Start()

                    If .gf_SaveRecord(Me.sFinCode, Me.cboGroup, Me.cboEntity, Me.cboPeriod, Me.cboSubCat, Me.dgvCashFlowMovement, Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.cboTransactionDesc, Me.txtAmount, Me.dgvMIAcqDisp, Me.chkEditCFForexDifference, Me.txtCashFlowForex, Me.Name) Then
                        Me.bIsLoadForm = True
                        .gf_ClearForm(Me)
                        Me.pclsCashFlowStatement.gf_IntializeForm(Me.dgvSummary, Me.cboPeriod, Me.cboGroup, Me.cboEntity, Me.cboMainCat, Me.dgvCashFlowMovement, Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.cboCashFlowHeader, Me.lblPeriod, Me.dgvMIAcqDisp)
                        Me.tabInfomation.SelectTab("tabpDetails")
                        Me.sFinCode = ""
                        Me.DeleteDirty = 0
                        Me.ClearForm()
                        Me.bIsLoadForm = False
                        Me.cboPeriod.Focus()
                        Me.mblnDirty = FMergeBusiness.clsData.Modified.No
                    End If
                    My.Forms.mdiMain.Cursor = Cursors.Default
                    System.Windows.Forms.Application.DoEvents()
                    SplashFrom.LoadingCircle1.Active = False
                    System.Windows.Forms.Application.DoEvents()
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' ClickTime is 1 only while the close prompt and any save it triggers are running, and is
        ' returned to 0 afterwards.
        Me.ClickTime = 1
        Dim dlgResult As Windows.Forms.DialogResult = FMergeBusiness.clsData.gf_CloseForm(Me, Me.mblnDirty)
        ' Yes saves through the save-and-close path, so its rights check and validation still
        ' apply. No discards the changes. Any other answer leaves the form and its flag as they
        ' are.
        If dlgResult = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgResult = Windows.Forms.DialogResult.No Then
            ' The flag is cleared when the changes are discarded, so a later close check sees no changes.
            Me.mblnDirty = FMergeBusiness.clsData.Modified.No
        End If
        Me.ClickTime = 0
    End Sub

    ''' <summary>
    ''' gf_NavigateRecord decides from mblnDirty whether to save first. On Yes, navigation happens
    ''' only after rights, validation and the save all succeed, so a failed save keeps the current
    ''' record on screen. This path shows no wait cursor or indicator.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With Me.pclsCashFlowStatement

            If FMergeBusiness.clsData.gf_NavigateRecord(Me.mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = False Then Exit Sub
                If .gf_Validate(Me.fMdiForm.ErrorProvider, Me.cboPeriod, Me.cboGroup, Me.cboEntity, Me.cboMainCat, Me.cboSubCat, Me.dgvCashFlowMovement, Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.cboCashFlowHeader, Me.cboTransactionDesc, Me.txtAmount, Me.tabCashFlowInput, Me.dgvMIAcqDisp, Me.sFinCode) Then
                    If .gf_SaveRecord(Me.sFinCode, Me.cboGroup, Me.cboEntity, Me.cboPeriod, Me.cboSubCat, Me.dgvCashFlowMovement, Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.cboTransactionDesc, Me.txtAmount, Me.dgvMIAcqDisp, Me.chkEditCFForexDifference, Me.txtCashFlowForex, Me.Name) Then
                        Me.bIsLoadForm = True
                        .gf_ClearForm(Me)

                        Me.pclsCashFlowStatement.gf_IntializeForm(Me.dgvSummary, Me.cboPeriod, Me.cboGroup, Me.cboEntity, Me.cboMainCat, Me.dgvCashFlowMovement, Me.dgvTransferInOut, Me.dgvNonCashIncome, Me.cboCashFlowHeader, Me.lblPeriod, Me.dgvMIAcqDisp)
                        Me.tabInfomation.SelectTab("tabpDetails")
                        Me.sFinCode = ""
                        Me.ClearForm()
                        Me.bIsLoadForm = False
                        Me.NavigateUp()
                    End If
                End If
            Else
                ' Any answer other than Yes navigates at once without saving.
                Me.NavigateUp()
            End If

        End With
    End Sub

#End Region

#Region " Subrutines "

#End Region

#Region " Functions "

#End Region

End Class
