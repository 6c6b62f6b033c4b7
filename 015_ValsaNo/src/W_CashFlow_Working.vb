' Runs a multi-page wizard that prepares a cash flow working for one selection of period, group or
' entity, and sub-category, and exports reports from it. Leaving the selection page loads any
' saved working into eleven entry grids through ps_RetrieveWorking. The movement and transfer
' pages copy lines from source grids into those entry grids, and every edit or copy calls
' ps_ComputeTotals to refresh the total boxes. The summary page adds the page totals, the
' reconciliation page sets them against opening, closing and forex totals to give a variance, and
' the last page saves the working after any existing cash flow entry is reversed. Three flags are
' shared: bRetrieveData marks the grids stale when the selection changes, bIsLoadForm hides
' loading from edit tracking, and bCellIsChange links a typed value to its end-of-edit work.
Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports Microsoft.Office.Interop
Imports System.Data.OleDb
Imports FMergeBusiness.clsExtended

Partial Public Class W_CashFlow_Working
    Inherits System.Windows.Forms.Form

#Region " Declaration "
    ''' <summary>
    ''' Created in the constructor before any other setup call. Nearly every lookup fill, grid read,
    ''' validation, total, save and export goes through this single instance.
    ''' </summary>
    Private pclsWCashFlowWorking As clsWCashFlowWorking
    ''' <summary>
    ''' One dialog instance serves both export handlers, so it keeps the last chosen SelectedPath
    ''' and offers that folder the next time it opens.
    ''' </summary>
    Private form As Windows.Forms.FolderBrowserDialog
#End Region

    ''' <summary>
    ''' Nothing runs unless the report security check passes. Cancelling the folder dialog returns
    ''' before the form is disabled or the progress thread starts.
    ''' </summary>
    Private Sub btnCFSubGroupForexReport_Click(ByVal sender As Object) Handles btnCFSubGroupForexReport.Click
        Dim strPath As String
        Dim blnStatus As Boolean
        Dim oThread As Threading.Thread

        ' When the security check fails nothing else runs. The same variable is reused below to
        ' hold the export result.
        blnStatus = pclsWCashFlowWorking.gf_ValidateReportUserSecurities
        If blnStatus = True Then

            strPath = ""

            ' Setting RootFolder to the desktop limits the folders the dialog can browse to the
            ' desktop tree.
            form.RootFolder = Environment.SpecialFolder.Desktop

            If IsDBStrNull(strPath) <> "" Then
                If IO.Directory.Exists(strPath) Then
                    form.SelectedPath = strPath
                End If
            End If

            ' Any result other than OK leaves the form untouched and starts no thread.
            If form.ShowDialog = Windows.Forms.DialogResult.OK Then
                strPath = form.SelectedPath
                ' The form stays disabled for the whole export, so the user cannot start a second
                ' export or change the four lookups passed to it.
                Me.Enabled = False
                Me.BringToFront()
                Me.Refresh()

                oThread = Nothing
                ' The progress indicator runs on its own thread because the export runs on the UI
                ' thread and blocks it.
                oThread = New Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)

                Me.Cursor = Cursors.WaitCursor

                ' Highest priority favours the progress thread over normal-priority threads while
                ' the UI thread is busy exporting.
                oThread.Priority = Threading.ThreadPriority.Highest
                ' As a background thread, it cannot keep the process alive once the application's
                ' foreground threads have ended.
                oThread.IsBackground = True
                oThread.Start()

                Try
                    With pclsWCashFlowWorking
                        ' When the folder check fails nothing is exported and no message is shown,
                        ' but Finally still restores the form.
                        If CheckFolderExists(strPath) Then
                            ' The four lookup controls themselves are passed, so the export reads
                            ' whatever the selection shows at the moment of the call.
                            blnStatus = .gf_ExportCFSubGroupForex(strPath, Me.cboGroup, Me.cboEntity, Me.cboSubCategory, Me.cboPeriod)
                            If blnStatus = False Then
                                Call gclsError.gf_ErrorHandler("ExportFail", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information, False)
                            End If
                        End If
                    End With

                    ' Processes the messages that queued while the export blocked the UI thread,
                    ' such as repaints, before the form is brought back.
                    Application.DoEvents()
                    Me.BringToFront()
                    Me.Activate()
                    ' The form waits one second before it is enabled again.
                    Threading.Thread.Sleep(1000)
                    Me.Enabled = True
                    Me.BringToFront()
                    Me.Refresh()

                Catch ex As Exception
                    ' ResetAbort runs only when an abort was requested on this thread. Without it,
                    ' a ThreadAbortException would be raised again at the end of the Catch block.
                    If (Threading.Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                        Threading.Thread.ResetAbort()
                    End If
                    Threading.Thread.Sleep(1000)
                    ' The loading indicator is stopped before the error handler runs, so it does
                    ' not keep spinning behind the message.
                    SplashFrom.LoadingCircle1.Active = False
                    Me.Enabled = True
                    Me.BringToFront()
                    Me.Refresh()
                    ' The error is reported only after the form has been enabled and refreshed.
                    gclsError.gf_ErrorHandler(ex)
                Finally

                    ' Finally runs whether or not the export throws, so the cursor, the loading
                    ' indicator and the enabled form are always restored here. The same restore
                    ' steps in Try and Catch are repeated by this block.
                    Me.Cursor = Cursors.Default
                    ' Repaints pending after the cursor change are handled before the indicator is
                    ' stopped.
                    Application.DoEvents()
                    ' Turning off LoadingCircle1 is what ends the visible progress indicator. The
                    ' thread itself is not joined here.
                    SplashFrom.LoadingCircle1.Active = False
                    Me.Enabled = True
                    Me.BringToFront()
                    Me.Refresh()

                End Try
            End If

        End If

    End Sub

    ''' <summary>
    ''' Ticking All ticks and locks all nine options, so none can be cleared on its own while All
    ''' stays ticked. Clearing All clears and unlocks all nine, so any earlier individual choices
    ''' are lost.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        ' Any exception inside this block is caught and dropped, so the handler never raises to
        ' the form.
        Try

            If chkAll.Checked Then
                chkIntercoCF1.Checked = True
                chkIntercoCF2.Checked = True
                chkIntercoCF3.Checked = True
                chkIntercoCF4.Checked = True
                chkIntercoCF5.Checked = True
                chkIntercoCF6.Checked = True
                chkIntercoCF7.Checked = True
                chkIntercoCF8.Checked = True
                chkIntercoCF9.Checked = True

                chkIntercoCF1.Enabled = False
                chkIntercoCF2.Enabled = False
                chkIntercoCF3.Enabled = False
                chkIntercoCF4.Enabled = False
                chkIntercoCF5.Enabled = False
                chkIntercoCF6.Enabled = False
                chkIntercoCF7.Enabled = False
                chkIntercoCF8.Enabled = False
                chkIntercoCF9.Enabled = False
            Else
                ' This also runs when All is cleared after the nine boxes were ticked one by one,
                ' so those ticks are cleared as well.
                chkIntercoCF1.Checked = False
                chkIntercoCF2.Checked = False
                chkIntercoCF3.Checked = False
                chkIntercoCF4.Checked = False
                chkIntercoCF5.Checked = False
                chkIntercoCF6.Checked = False
                chkIntercoCF7.Checked = False
                chkIntercoCF8.Checked = False
                chkIntercoCF9.Checked = False

                chkIntercoCF1.Enabled = True
                chkIntercoCF2.Enabled = True
                chkIntercoCF3.Enabled = True
                chkIntercoCF4.Enabled = True
                chkIntercoCF5.Enabled = True
                chkIntercoCF6.Enabled = True
                chkIntercoCF7.Enabled = True
                chkIntercoCF8.Enabled = True
                chkIntercoCF9.Enabled = True
            End If
        Catch ex As Exception

        End Try
    End Sub

#Region " Wizard state "
    ''' <summary>
    ''' Used for the sub-category list, the reconciliation movement, and the NCI
    ''' acquisition/disposal lookups and amounts.
    ''' </summary>
    Private pclsCashFlowStatement As New clsCashFlowStatement
    ''' <summary>
    ''' Empty when the current selection has no saved working. ps_RetrieveWorking sets it, and the
    ''' progress page reads posting data only when it is not empty.
    ''' </summary>
    Private sFinCashFlowWorkingCode As String = ""
    ''' <summary>
    ''' Starts True so that the first Next from the selection page always loads the grids.
    ''' </summary>
    Private bRetrieveData As Boolean = True
    ''' <summary>
    ''' True only while ps_RetrieveWorking fills the grids, so row removals and value changes made
    ''' by loading are not treated as user edits.
    ''' </summary>
    Private bIsLoadForm As Boolean
    ''' <summary>
    ''' Set only by a value typed in edit mode and cleared by dgTop_CellEndEdit, so a cell that is
    ''' merely entered and left triggers no recomputation.
    ''' </summary>
    Private bCellIsChange As Boolean
    ''' <summary>
    ''' These stay Nothing until gf_InitializeSummaryPageData is given them just before the save,
    ''' and they are then passed to gf_SaveRecord.
    ''' </summary>
    Private dtblCFMv, dtblCFTrf, dtblNonCash, dtblNCIAcqDisp As DataTable

    ''' <summary>
    ''' Builds the screen, the lookups and the layouts of every working grid once; the grids are
    ''' filled when the selection page is left.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        pclsWCashFlowWorking = New clsWCashFlowWorking
        form = New Windows.Forms.FolderBrowserDialog
        ' Fills the selection lookups. The working object created above must exist before this
        ' call.
        pclsWCashFlowWorking.gf_IntializeForm(cboPeriod, lblPeriod, cboGroup, cboEntity, cboMainCategory, cboCashFlowHeader)
        ' Builds the layouts of the eleven entry grids that ps_RetrieveWorking later fills.
        pclsWCashFlowWorking.gf_IntializeForm(dgCFMv1Top, dgCFMv2Top, dgCFTrf1Top, dgCFTrf2Top, dgCFTrf3Top, dgCFTrf3Bottom, dgCFNonCash1, dgCFNonCash2, dgMIAcqDisp, dgCFNCIPLTop, dgCFNCIPLBottom)
        ' Bottom layouts: 0 group movement, 1 entity movement, 2 group transfer, 3 entity transfer.
        pclsWCashFlowWorking.gf_IntializeForm(0, dgCFMv1Bottom)
        pclsWCashFlowWorking.gf_IntializeForm(1, dgCFMv2Bottom)
        pclsWCashFlowWorking.gf_IntializeForm(2, dgCFTrf1Bottom)
        pclsWCashFlowWorking.gf_IntializeForm(3, dgCFTrf2Bottom)
        ' The sub-category stays locked until a main category is chosen; see
        ' cboMainCategory_TextChanged.
        cboSubCategory.Enabled = False
    End Sub
#End Region

#Region " Lookups "
    ''' <summary>
    ''' The key columns stay in each list so Text("Fin_...") can read them, but are not shown.
    ''' </summary>
    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding, cboEntity.DataCompleteBinding, cboPeriod.DataCompleteBinding, cboMainCategory.DataCompleteBinding, cboSubCategory.DataCompleteBinding, cboTransactionDesc.DataCompleteBinding
        ' The handler is wired only to FMerge_LookUp controls, so the cast holds. It runs after
        ' each binding, so a rebound list hides its key columns again, such as the Fin_Period_Code
        ' column that the reconciliation page reads.
        For Each col As DataGridViewColumn In CType(sender, FMerge_LookUp).frmLookUpDGV.dgvLookUp.Columns
            If col.Name.StartsWith("Fin_") Then col.Visible = False
        Next
    End Sub

    ''' <summary>
    ''' A new group, entity, period or sub-category means another working, so the grids are read
    ''' again when the selection page is left.
    ''' </summary>
    Private Sub cboSelection_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged, cboEntity.TextChanged, cboPeriod.TextChanged, cboSubCategory.TextChanged
        ' Only marks the grids stale. Nothing is reloaded until the selection page is left.
        bRetrieveData = True
        ' The posting descriptions depend on the sub-category, so their list is rebuilt only when
        ' the sub-category changes.
        If sender Is cboSubCategory Then pclsWCashFlowWorking.gf_InitializeTransHeader(cboTransactionDesc, cboSubCategory)
    End Sub

    Private Sub cboMainCategory_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMainCategory.TextChanged
        ' The sub-category list follows the main category, so an earlier choice is cleared.
        cboSubCategory.Text = ""
        pclsCashFlowStatement.gf_SubCat(cboMainCategory, cboSubCategory)
        ' A main category of only spaces counts as empty and keeps the sub-category locked.
        cboSubCategory.Enabled = cboMainCategory.Text.Trim <> ""
    End Sub

    Private Sub chkPost_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPost.CheckedChanged
        ' Posting takes the reconciliation variance as its amount, as a saved posting does.
        cboTransactionDesc.Enabled = chkPost.Checked
        ' The variance is copied once, when the box is ticked. Later variance changes are not
        ' copied, and clearing the tick leaves the amount as it is.
        If chkPost.Checked Then txtAmount.Text = txtVariance.Text
    End Sub

    ''' <summary>
    ''' A new posting description clears the marks of the last check, as in the cash flow statement.
    ''' </summary>
    Private Sub cboTransactionDesc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTransactionDesc.TextChanged
        ErrorProvider.Clear()
    End Sub
#End Region

#Region " Wizard pages "
    Private Sub WizardPage_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromBack, WizardCFCatDetails.CloseFromBack, WizardCFMv1.CloseFromBack, WizardCFMv2.CloseFromBack, WizardCFTrf1.CloseFromBack, WizardCFTrf2.CloseFromBack, WizardCFTrf3.CloseFromBack, WizardCFNonCash1.CloseFromBack, WizardCFNonCash2.CloseFromBack, WizardNCIAcqDisp.CloseFromBack, WizardNCIPL.CloseFromBack, WizardSummary.CloseFromBack, WizardReconciliation.CloseFromBack, WizardProgress.CloseFromBack
        ' Marks from the page being left are cleared, so they do not show on the earlier page.
        ErrorProvider.Clear()
        ' Cancel asks first once the user is past the introduction.
        WizardStep0.IsCancel = e.Page IsNot WizardIntro
    End Sub

    ''' <summary>
    ''' Checks run in order: period, group or entity, sub-category, then its cash flow template.
    ''' The first failure keeps the page open.
    ''' </summary>
    Private Sub WizardSubsi_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromNext
        ErrorProvider.Clear()
        ' Only the first failing check is marked. For example, with both period and group blank,
        ' only the period box gets an error.
        If cboPeriod.Text.Trim = "" Then
            ErrorProvider.SetError(cboPeriod, resourcesError.GetString("PeriodBlank"))
            e.Cancel = True
        ElseIf cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
            ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidGroup"))
            e.Cancel = True
        ElseIf cboSubCategory.Text.Trim = "" OrElse Not pclsWCashFlowWorking.gf_IsGotCashFlowTemplate(cboGroup, cboEntity, cboSubCategory) Then
            ErrorProvider.SetError(cboSubCategory, resourcesError.GetString("InvalidcboSubCategory"))
            e.Cancel = True
        Else
            ' With a valid selection, Cancel asks before closing the wizard.
            WizardStep0.IsCancel = True
            ' The grids are reloaded only if the selection changed since the last load, so Back
            ' and then Next with the same selection keeps unsaved edits.
            If bRetrieveData Then ps_RetrieveWorking()
        End If
    End Sub

    Private Sub WizardCFCatDetails_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardCFCatDetails.ShowFromNext
        ' The detail grid is rebuilt every time the page is reached with Next.
        pclsWCashFlowWorking.gf_IntializeForm(cboSubCategory, dgSubCatDetails)
    End Sub

    Private Sub WizardCFCatDetails_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCFCatDetails.CloseFromNext
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardCFMv_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardCFMv1.ShowFromNext, WizardCFMv2.ShowFromNext
        ' One handler serves both movement pages. The page being shown decides the level (Mv1 for
        ' group, Mv2 for entity) and the source grid to fill.
        Dim bIsGroupLevel As Boolean = WizardStep0.Page Is WizardCFMv1
        ' The source grid is read again each time the page is shown with Next. The nine option
        ' boxes are passed in their current state.
        pclsWCashFlowWorking.gf_RetrieveCFMvBottom(cboGroup, cboEntity, cboPeriod, cboSubCategory, IIf(bIsGroupLevel, dgCFMv1Bottom, dgCFMv2Bottom), bIsGroupLevel, _
                                                   chkIntercoCF1, chkIntercoCF2, chkIntercoCF3, chkIntercoCF4, chkIntercoCF5, chkIntercoCF6, chkIntercoCF7, chkIntercoCF8, chkIntercoCF9)
    End Sub

    Private Sub WizardCFTrf_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardCFTrf1.ShowFromNext, WizardCFTrf2.ShowFromNext
        ' As for movements, Trf1 means group level and Trf2 means entity level.
        Dim bIsGroupLevel As Boolean = WizardStep0.Page Is WizardCFTrf1
        pclsWCashFlowWorking.gf_RetrieveCFTrfBottom(cboGroup, cboEntity, cboPeriod, cboSubCategory, IIf(bIsGroupLevel, dgCFTrf1Bottom, dgCFTrf2Bottom), bIsGroupLevel)
    End Sub

    ''' <summary>
    ''' Pages whose grids are filled by their own buttons only refresh their totals when shown.
    ''' </summary>
    Private Sub WizardTotalsPage_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardCFTrf3.ShowFromNext, WizardCFNonCash1.ShowFromNext, WizardCFNonCash2.ShowFromNext, WizardNCIAcqDisp.ShowFromNext, WizardNCIPL.ShowFromNext
        ' Pages are matched by Name text, so a renamed page quietly loses its total refresh.
        Select Case WizardStep0.Page.Name
            Case "WizardCFTrf3" : ps_ComputeTotals(dgCFTrf3Top) : ps_ComputeTotals(dgCFTrf3Bottom)
            Case "WizardCFNonCash1" : ps_ComputeTotals(dgCFNonCash1)
            Case "WizardCFNonCash2" : ps_ComputeTotals(dgCFNonCash2)
            Case "WizardNCIAcqDisp" : ps_ComputeTotals(dgMIAcqDisp)
            Case "WizardNCIPL" : ps_ComputeTotals(dgCFNCIPLTop) : ps_ComputeTotals(dgCFNCIPLBottom)
        End Select
    End Sub

    ''' <summary>
    ''' The movement and transfer pages leave only when their entry grid passes the business
    ''' checks; the entity-level pages also check the equity rate.
    ''' </summary>
    Private Sub WizardEntryPage_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCFMv1.CloseFromNext, WizardCFMv2.CloseFromNext, WizardCFTrf1.CloseFromNext, WizardCFTrf2.CloseFromNext, WizardCFTrf3.CloseFromNext
        ' Starts True, so a page with no case below leaves without checks.
        Dim blnValid As Boolean = True
        ErrorProvider.Clear()
        With pclsWCashFlowWorking
            Select Case WizardStep0.Page.Name
                ' The group-level flag is the second argument in both checks. The equity flag is
                ' the sixth argument for movements but the last for transfers.
                Case "WizardCFMv1" : blnValid = .gf_MovementValidateRecord(ErrorProvider, True, dgCFMv1Top, cboGroup, cboPeriod, False, cboSubCategory)
                Case "WizardCFMv2" : blnValid = .gf_MovementValidateRecord(ErrorProvider, False, dgCFMv2Top, cboGroup, cboPeriod, True, cboSubCategory)
                Case "WizardCFTrf1" : blnValid = .gf_TransferValidateRecord(ErrorProvider, True, dgCFTrf1Top, cboGroup, cboPeriod, cboSubCategory, False)
                Case "WizardCFTrf2" : blnValid = .gf_TransferValidateRecord(ErrorProvider, False, dgCFTrf2Top, cboGroup, cboPeriod, cboSubCategory, True)
                ' AndAlso checks the entity grid only when the group grid passes, so only the
                ' first failing grid's errors are shown.
                Case "WizardCFTrf3" : blnValid = .gf_TransferValidateRecord(ErrorProvider, True, dgCFTrf3Top, cboGroup, cboPeriod, cboSubCategory, False) AndAlso _
                                                 .gf_TransferValidateRecord(ErrorProvider, False, dgCFTrf3Bottom, cboGroup, cboPeriod, cboSubCategory, True)
            End Select
        End With
        e.Cancel = Not blnValid
    End Sub

    Private Sub WizardPage_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCFNonCash1.CloseFromNext, WizardCFNonCash2.CloseFromNext, WizardNCIAcqDisp.CloseFromNext, WizardNCIPL.CloseFromNext, WizardSummary.CloseFromNext, WizardReconciliation.CloseFromNext
        ErrorProvider.Clear()
        ' From these pages on, Cancel asks before closing.
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Each summary line is the total of its page; the group and entity transfer pages net their
    ''' debit and credit sides against the sub-category.
    ''' </summary>
    Private Sub WizardSummary_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardSummary.ShowFromNext
        With pclsWCashFlowWorking
            ' Group-level grids are totalled on Amount and entity grids on LocalAmount, matching
            ' ps_ComputeTotals.
            .gs_Compute_TxtTotal(dgCFMv1Top, "Amount", txtSummaryCFMv1)
            .gs_Compute_TxtTotal(dgCFMv2Top, "LocalAmount", txtSummaryCFMv2)
            .gs_Compute_Net(txtSummaryCFTrf1, True, dgCFTrf1Top, cboSubCategory, "Amount")
            .gs_Compute_Net(txtSummaryCFTrf2, False, dgCFTrf2Top, cboSubCategory, "LocalAmount")
            .gs_Compute_Net(txtSummaryCFTrf3Group, True, dgCFTrf3Top, cboSubCategory, "Amount")
            .gs_Compute_Net(txtSummaryCFTrf3Entity, False, dgCFTrf3Bottom, cboSubCategory, "LocalAmount")
            .gs_Compute_TxtTotal(dgCFNonCash1, "Amount", txtSummaryNonCash1)
            .gs_Compute_TxtTotal(dgCFNonCash2, "Amount", txtSummaryNonCash2)
            .gs_Compute_TxtTotal(dgMIAcqDisp, "Amount", txtSummaryNCIAcqDisp)
            .gs_Compute_TxtTotal(dgCFNCIPLTop, "Amount", txtSummaryNCIPLGrp)
            .gs_Compute_TxtTotal(dgCFNCIPLBottom, "Amount", txtSummaryNCIPLEntity)
        End With
        ' The grand total adds the eleven summary boxes filled just above, so it has to be
        ' computed after them in this same call.
        txtSummaryTotal.Text = clsExtended.FormatNumber(IsDBNumberNull(txtSummaryCFMv1.Text) + IsDBNumberNull(txtSummaryCFMv2.Text) + IsDBNumberNull(txtSummaryCFTrf1.Text) + IsDBNumberNull(txtSummaryCFTrf2.Text) + _
                                                        IsDBNumberNull(txtSummaryCFTrf3Group.Text) + IsDBNumberNull(txtSummaryCFTrf3Entity.Text) + IsDBNumberNull(txtSummaryNonCash1.Text) + IsDBNumberNull(txtSummaryNonCash2.Text) + _
                                                        IsDBNumberNull(txtSummaryNCIAcqDisp.Text) + IsDBNumberNull(txtSummaryNCIPLGrp.Text) + IsDBNumberNull(txtSummaryNCIPLEntity.Text), False)
    End Sub

    Private Sub WizardReconciliation_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardReconciliation.ShowFromNext
        ' Fills the opening and closing trial balance, journal, pre-acquisition and disposal
        ' boxes. The period is passed as its key column.
        pclsCashFlowStatement.gf_ReconcilationMovement(txtTBBegin, txtTBEndPeriod, txtJournalEntries, txtJournalEntriesEnd, txtPreAcqBegin, txtDisposal, _
                                                       txtTotalBegin, txtTotalEnd, txtDisposalBegin, txtEndPreAcq, cboPeriod.Text("Fin_Period_Code"), cboSubCategory, cboGroup, cboEntity)
        pclsWCashFlowWorking.gf_ReconcilationForexMovement(cboGroup, cboPeriod, cboEntity, cboSubCategory, txtTBForex, txtCashFlowForex, txtCashFlowSubGroupForex)
        ' Called directly because TextChanged fires only when the text actually changes. An
        ' unchanged forex total would otherwise leave the reconciliation amount and variance stale
        ' after the summary or opening totals change.
        txtForexTotal_TextChanged(Nothing, Nothing)
    End Sub

    Private Sub WizardProgress_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardProgress.ShowFromNext
        ' Stays False when there is no saved working, so posting starts switched off.
        Dim blnShowObj As Boolean = False
        If sFinCashFlowWorkingCode <> "" Then pclsWCashFlowWorking.gf_RetrieveRecord(sFinCashFlowWorkingCode, cboTransactionDesc, txtAmount, blnShowObj, txtVariance)
        ' Set after the read so the tick and the description box follow the saved posting.
        chkPost.Checked = blnShowObj
        cboTransactionDesc.Enabled = blnShowObj
    End Sub

    ''' <summary>
    ''' An existing cash flow entry for the selection is reversed only once the user agrees; the
    ''' working and the statement are then saved together and the wizard closes.
    ''' </summary>
    Private Sub WizardProgress_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromNext
        Dim sFinCashFlowCode As String = ""
        Dim blnContinue As Boolean = False

        ' The page is kept open by default. Every early exit leaves it open, and the wizard closes
        ' only through Me.Close after a successful save.
        e.Cancel = True
        ' If the user does not agree to reverse the existing entry, blnContinue stays False and
        ' nothing is saved.
        pclsWCashFlowWorking.gf_ReverseCashFlowEntry(cboGroup, cboEntity, cboPeriod, cboSubCategory, sFinCashFlowCode, blnContinue)
        If Not blnContinue Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        ' Builds the tables from the entry grids at save time, so they reflect the final edits.
        pclsWCashFlowWorking.gf_InitializeSummaryPageData(dtblCFMv, dgCFMv1Top, dgCFMv2Top, cboSubCategory, dtblCFTrf, dgCFTrf1Top, dgCFTrf2Top, dgCFTrf3Top, dgCFTrf3Bottom, _
                                                          dtblNonCash, dgCFNonCash1, dgCFNonCash2, dtblNCIAcqDisp, dgMIAcqDisp, dgCFNCIPLTop, dgCFNCIPLBottom)
        ' On failure only the cursor is restored and the page stays open, so the save can be tried
        ' again.
        If pclsWCashFlowWorking.gf_SaveRecord(sFinCashFlowWorkingCode, cboGroup, cboEntity, cboPeriod, cboSubCategory, dgCFMv1Top, dgCFMv2Top, dgCFTrf1Top, dgCFTrf2Top, dgCFTrf3Top, dgCFTrf3Bottom, _
                                              dgCFNonCash1, dgCFNonCash2, dgMIAcqDisp, chkPost, cboTransactionDesc, txtAmount, sFinCashFlowCode, txtCashFlowForex, txtAdjustedForex, txtNonCashWeightedAverage, _
                                              dtblCFMv, dtblCFTrf, dtblNonCash, txtAdjustedForexManual, dgCFNCIPLTop, dgCFNCIPLBottom, dtblNCIAcqDisp, Me.Name, txtAdjustedEquityForex) Then
            Me.Cursor = Cursors.Default
            Me.Close()
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Reads the saved working of the selection into every entry grid; types follow the grids:
    ''' 0/1 movement, 4/5 transfer, 6/7 extra transfer, 8/9 non-cash, 10 NCI acquisition and
    ''' disposal, 11/12 NCI profit or loss (even group, odd entity).
    ''' </summary>
    Private Sub ps_RetrieveWorking()
        ' Grids and type codes are paired by position, so adding a grid needs its type code at the
        ' same index in iTypes.
        Dim dgGrids() As FMerge_DataGridViewEntry = {dgCFMv1Top, dgCFMv2Top, dgCFTrf1Top, dgCFTrf2Top, dgCFTrf3Top, dgCFTrf3Bottom, dgCFNonCash1, dgCFNonCash2, dgMIAcqDisp, dgCFNCIPLTop, dgCFNCIPLBottom}
        Dim iTypes() As Integer = {0, 1, 4, 5, 6, 7, 8, 9, 10, 11, 12}

        bIsLoadForm = True
        Me.Cursor = Cursors.WaitCursor
        sFinCashFlowWorkingCode = pclsWCashFlowWorking.gf_RetrieveFinCashFlowWorkingCode(cboGroup, cboEntity, cboPeriod, cboSubCategory)
        ' Every grid is cleared even when no saved working exists, so rows from the previous
        ' selection never remain.
        For i As Integer = 0 To dgGrids.Length - 1
            dgGrids(i).Rows.Clear()
            ' An even type means group level. For example, dgCFTrf2Top has type 5, and 5 Mod 2 = 1
            ' gives False, so it is read as entity level.
            If sFinCashFlowWorkingCode <> "" Then pclsWCashFlowWorking.gf_RetrieveRecord(sFinCashFlowWorkingCode, iTypes(i), dgGrids(i), iTypes(i) Mod 2 = 0)
            ps_ComputeTotals(dgGrids(i))
        Next
        If sFinCashFlowWorkingCode <> "" Then
            ' A saved working supplies its own manual forex. Without one, the current manual
            ' amount is fetched for the selection.
            pclsWCashFlowWorking.gf_RetrieveRecord(sFinCashFlowWorkingCode, txtAdjustedForexManual)
        Else
            pclsWCashFlowWorking.gs_RetrieveCFManualAmt(cboPeriod, cboSubCategory, cboGroup, cboEntity, txtAdjustedForexManual)
        End If
        Me.Cursor = Cursors.Default
        ' Both flags are reset only at the end, after every grid has been filled.
        bIsLoadForm = False
        bRetrieveData = False
    End Sub
#End Region

#Region " Entry grids "
    ''' <summary>
    ''' Refreshes the total boxes under one entry grid. Transfer grids are netted against the
    ''' sub-category; entity grids also total their forex and equity columns.
    ''' </summary>
    Private Sub ps_ComputeTotals(ByVal dg As FMerge_DataGridViewEntry)
        With pclsWCashFlowWorking
            ' Grids are matched by identity. A grid that is not listed refreshes no box. Group
            ' grids total Amount, and entity grids total LocalAmount and also their forex and
            ' equity columns.
            If dg Is dgCFMv1Top Then
                .gs_Compute_TxtTotal(dg, "Amount", txtCFMv1Total)
            ElseIf dg Is dgCFMv2Top Then
                .gs_Compute_TxtTotal(dg, "LocalAmount", txtCFMv2Total)
                .gs_Compute_TxtTotal(dg, "Forex", txtCFMv2ForexTotal)
                .gs_Compute_TxtTotal(dg, "EquityAmount", txtCFMv2EquityTotal)
                .gs_Compute_TxtTotal(dg, "EquityForex", txtCFMv2ForexEquityTotal)
            ElseIf dg Is dgCFTrf1Top Then
                ' Transfer grids are netted against the sub-category instead of summed.
                .gs_Compute_Net(txtCFTrf1Total, True, dg, cboSubCategory, "Amount")
            ElseIf dg Is dgCFTrf2Top Then
                .gs_Compute_Net(txtCFTrf2Total, False, dg, cboSubCategory, "LocalAmount")
                .gs_Compute_TxtTotal(dg, "Forex", txtCFTrf2ForexTotal)
                .gs_Compute_TxtTotal(dg, "EquityAmount", txtCFTrf2EquityTotal)
                .gs_Compute_TxtTotal(dg, "EquityForex", txtCFTrd2ForexEquityTotal)
            ElseIf dg Is dgCFTrf3Top Then
                .gs_Compute_Net(txtCFTrf3Total, True, dg, cboSubCategory, "Amount")
            ElseIf dg Is dgCFTrf3Bottom Then
                .gs_Compute_Net(txtCFTrf3BottomTotal, False, dg, cboSubCategory, "LocalAmount")
                .gs_Compute_TxtTotal(dg, "Forex", txtCFTrf3BottomForexTotal)
                .gs_Compute_TxtTotal(dg, "EquityAmount", txtCFTrf3BottomEquityTotal)
                .gs_Compute_TxtTotal(dg, "EquityForex", txtCFTrf3BottomForexEquityTotal)
            ElseIf dg Is dgCFNonCash1 Then
                .gs_Compute_TxtTotal(dg, "Amount", txtCFNonCash1Total)
            ElseIf dg Is dgCFNonCash2 Then
                .gs_Compute_TxtTotal(dg, "Amount", txtCFNonCash2Total)
                .gs_Compute_TxtTotal(dg, "Forex", txtCFNonCash2ForexTotal)
            ElseIf dg Is dgMIAcqDisp Then
                .gs_Compute_TxtTotal(dg, "Amount", txtMIAcqDispTotal)
            ElseIf dg Is dgCFNCIPLTop Then
                .gs_Compute_TxtTotal(dg, "Amount", txtCFNCIPLTopTotal)
            ElseIf dg Is dgCFNCIPLBottom Then
                .gs_Compute_TxtTotal(dg, "Amount", txtCFNCIPLBottomTotal)
            End If
        End With
    End Sub

    Private Sub dgTop_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgCFMv1Top.CellBeginEdit, dgCFMv2Top.CellBeginEdit, dgCFTrf1Top.CellBeginEdit, dgCFTrf2Top.CellBeginEdit, dgMIAcqDisp.CellBeginEdit
        Dim dg As FMerge_DataGridViewEntry = sender
        ' With no selected cell, the edit is refused before any lookup column is prepared.
        If dg.SelectedCells.Count = 0 Then
            e.Cancel = True
        ElseIf dg Is dgMIAcqDisp Then
            ' NCI lookup columns depend on the main category instead of the sub-category.
            pclsCashFlowStatement.gf_MIAcqDispDatagridLookupColumn(dg, cboMainCategory, e.ColumnIndex, True)
        ElseIf dg Is dgCFMv1Top Or dg Is dgCFMv2Top Then
            ' The row's Header tag is passed to the movement lookup, so the choices depend on that
            ' line's header.
            pclsWCashFlowWorking.gf_MovementDatagridLookupColumn(cboSubCategory, dg, cboEntity, dg Is dgCFMv1Top, e.ColumnIndex, IsDBStrNull(dg.Rows(e.RowIndex).Cells("Header").Tag))
        Else
            pclsWCashFlowWorking.gf_TransferDatagridLookupColumn(dg, cboEntity, dg Is dgCFTrf1Top, e.ColumnIndex)
        End If
    End Sub

    Private Sub dgTop_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCFMv1Top.CellValueChanged, dgCFMv2Top.CellValueChanged, dgCFTrf1Top.CellValueChanged, dgCFTrf2Top.CellValueChanged, dgMIAcqDisp.CellValueChanged
        ' Counts only typed edits in edit mode on a real row outside loading. Values this form
        ' writes in code, such as LocalAmount, do not set the flag, so dgTop_CellEndEdit does not
        ' trigger itself.
        If Not bIsLoadForm And e.RowIndex > -1 And CType(sender, DataGridView).IsCurrentCellInEditMode Then bCellIsChange = True
    End Sub

    ''' <summary>
    ''' After a changed cell: account codes get their descriptions, a new rate or equity rate
    ''' recomputes the local or equity amount and its forex difference, then the totals follow.
    ''' </summary>
    Private Sub dgTop_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCFMv1Top.CellEndEdit, dgCFMv2Top.CellEndEdit, dgCFTrf1Top.CellEndEdit, dgCFTrf2Top.CellEndEdit, dgMIAcqDisp.CellEndEdit
        Dim dg As FMerge_DataGridViewEntry = sender
        Dim dDiff As Double
        Dim sColumn As String

        ' Consumes the flag, so whichever of CellLeave or CellEndEdit runs second returns at once.
        If Not bCellIsChange Or e.RowIndex < 0 Then Exit Sub
        bCellIsChange = False
        sColumn = dg.Columns(e.ColumnIndex).Name
        With dg.Rows(e.RowIndex)
            If dg Is dgMIAcqDisp Then
                pclsCashFlowStatement.gf_GetMiAcqDispDesc(dg, e.ColumnIndex)
                ' Reformats the NCI amount after its code's description is filled.
                .Cells("Amount").Value = clsExtended.FormatNumber(IsDBNumberNull(.Cells("Amount").Value), False)
            ElseIf sColumn = "DrAccCode" Or sColumn = "CrAccCode" Then
                pclsWCashFlowWorking.gf_GetChartOfAccDesc(dg, e.ColumnIndex)
            ElseIf sColumn = "Rate" Then
                ' Rounds to whole units. For example, Amount 1,234 at Rate 3.7 gives 4,565.8,
                ' which becomes 4,566. Math.Round rounds halves to even, so 2.5 becomes 2.
                .Cells("LocalAmount").Value = clsExtended.FormatNumber(Math.Round(IsDBNumberNull(.Cells("Amount").Value) * IsDBNumberNull(.Cells("Rate").Value), 0))
                ' The Forex cell shows whatever dDiff holds after this call. The last flags mark
                ' the entity transfer grid and pass the row.
                pclsWCashFlowWorking.gs_ComputeForexDifference(.Cells("Entity").Tag, cboPeriod, IsDBNumberNull(.Cells("Amount").Value), IsDBNumberNull(.Cells("Rate").Value), dDiff, cboSubCategory, dg Is dgCFTrf2Top, dg, e.RowIndex)
                .Cells("Forex").Value = clsExtended.FormatNumber(dDiff)
            ElseIf sColumn = "EquityRate" Then
                ' Same steps as for Rate, but on EquityRate into EquityAmount, for example 1,000 ×
                ' 0.85 = 850.
                .Cells("EquityAmount").Value = clsExtended.FormatNumber(Math.Round(IsDBNumberNull(.Cells("Amount").Value) * IsDBNumberNull(.Cells("EquityRate").Value), 0))
                pclsWCashFlowWorking.gs_ComputeEquityForexDifference(.Cells("Entity").Tag, cboPeriod, IsDBNumberNull(.Cells("Amount").Value), IsDBNumberNull(.Cells("EquityRate").Value), dDiff, cboSubCategory, dg, e.RowIndex, dg Is dgCFTrf2Top)
                .Cells("EquityForex").Value = clsExtended.FormatNumber(dDiff)
            End If
        End With
        ' Runs after every processed change, including changes to columns with no case above.
        ps_ComputeTotals(dg)
    End Sub

    Private Sub dgTop_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCFMv1Top.CellLeave, dgCFMv2Top.CellLeave, dgCFTrf1Top.CellLeave, dgCFTrf2Top.CellLeave, dgMIAcqDisp.CellLeave
        ' Repeats the end-of-edit work on leaving a cell. The flag above keeps it to one run per
        ' change.
        dgTop_CellEndEdit(sender, e)
    End Sub

    Private Sub dgTop_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgCFMv1Top.RowsRemoved, dgCFMv2Top.RowsRemoved, dgCFTrf1Top.RowsRemoved, dgCFTrf2Top.RowsRemoved, dgMIAcqDisp.RowsRemoved
        ' Loading removes rows too, so totals are skipped then and computed once per grid by
        ' ps_RetrieveWorking.
        If Not bIsLoadForm Then ps_ComputeTotals(sender)
    End Sub

    ''' <summary>
    ''' The Post button of a source line copies it into the entry grid above, unless the same line
    ''' is already there.
    ''' </summary>
    Private Sub dgBottom_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCFMv1Bottom.CellClick, dgCFMv2Bottom.CellClick, dgCFTrf1Bottom.CellClick, dgCFTrf2Bottom.CellClick
        Dim dgBottom As FMerge_DataGridViewEntry = sender
        ' Only the Post column reacts. Header clicks, which have negative indices, are ignored.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse dgBottom.Columns(e.ColumnIndex).Name <> "Post" Then Exit Sub
        ps_PostLine(dgBottom, e.RowIndex)
    End Sub

    Private Sub ps_PostLine(ByVal dgBottom As FMerge_DataGridViewEntry, ByVal iRowIndex As Integer)
        Dim blnPosted As Boolean = True
        ' Group level for the Mv1 and Trf1 source grids; the other two are entity level.
        Dim bIsGroupLevel As Boolean = dgBottom Is dgCFMv1Bottom Or dgBottom Is dgCFTrf1Bottom
        Dim dgTop As FMerge_DataGridViewEntry

        ' The movement grids use the movement copy routine and the other two grids use the
        ' transfer routine.
        If dgBottom Is dgCFMv1Bottom Or dgBottom Is dgCFMv2Bottom Then
            dgTop = IIf(bIsGroupLevel, dgCFMv1Top, dgCFMv2Top)
            pclsWCashFlowWorking.gs_MovementDataGridCellClick(bIsGroupLevel, dgTop, iRowIndex, dgBottom, cboPeriod, blnPosted, cboSubCategory)
        Else
            dgTop = IIf(bIsGroupLevel, dgCFTrf1Top, dgCFTrf2Top)
            pclsWCashFlowWorking.gs_TransferDataGridCellClick(bIsGroupLevel, dgTop, iRowIndex, dgBottom, cboPeriod, blnPosted, cboSubCategory)
        End If
        ' Totals are refreshed after each single line, including when called in a loop by Post
        ' all.
        ps_ComputeTotals(dgTop)
    End Sub
#End Region

#Region " Page buttons "
    ''' <summary>
    ''' Post all copies every source line of a movement page; Clear and Post all empties the entry
    ''' grid first.
    ''' </summary>
    Private Sub btnCFMv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCFMv1.Click, btnCFMv1ClearPost.Click, btnCFMv2.Click, btnCFMv2ClearPost.Click
        ' Both buttons of page one use dgCFMv1Bottom; any other sender uses dgCFMv2Bottom.
        Dim dgBottom As FMerge_DataGridViewEntry = IIf(sender Is btnCFMv1 Or sender Is btnCFMv1ClearPost, dgCFMv1Bottom, dgCFMv2Bottom)
        If sender Is btnCFMv1ClearPost Then dgCFMv1Top.Rows.Clear()
        If sender Is btnCFMv2ClearPost Then dgCFMv2Top.Rows.Clear()
        ' Posts the source rows in order, one at a time, with the same duplicate rule as the
        ' per-line Post button.
        For i As Integer = 0 To dgBottom.Rows.Count - 1
            ps_PostLine(dgBottom, i)
        Next
    End Sub

    Private Sub btnCFTrf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCFTrf1.Click, btnCFTrf1ClearPost.Click, btnCFTrf2.Click, btnCFTrf2ClearPost.Click
        Dim bIsGroupLevel As Boolean = sender Is btnCFTrf1 Or sender Is btnCFTrf1ClearPost
        Dim dgTop As FMerge_DataGridViewEntry = IIf(bIsGroupLevel, dgCFTrf1Top, dgCFTrf2Top)
        ' For transfers, the whole loop is handled by the working object. The last argument asks
        ' it to clear the entry grid first.
        pclsWCashFlowWorking.gs_TransferPageButtonClick(bIsGroupLevel, IIf(bIsGroupLevel, dgCFTrf1Bottom, dgCFTrf2Bottom), dgTop, cboPeriod, True, cboSubCategory, _
                                                        sender Is btnCFTrf1ClearPost Or sender Is btnCFTrf2ClearPost)
        ps_ComputeTotals(dgTop)
    End Sub

    ''' <summary>
    ''' The retrieve buttons refill their grid from the period's data; the remove buttons empty it.
    ''' </summary>
    Private Sub btnRetrieveGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCFTrf3Top.Click, btnCFTrf3Bottom.Click, btnCFNonCash1.Click, btnCFNonCash2.Click, btnNCIAcqDisp.Click
        Dim dg As FMerge_DataGridViewEntry = Nothing
        With pclsWCashFlowWorking
            If sender Is btnCFTrf3Top Then
                dg = dgCFTrf3Top : .gs_TransferExtraPageButtonClick(cboGroup, cboEntity, cboPeriod, cboSubCategory, dg, True)
            ElseIf sender Is btnCFTrf3Bottom Then
                dg = dgCFTrf3Bottom : .gs_TransferExtraPageButtonClick(cboGroup, cboEntity, cboPeriod, cboSubCategory, dg, False)
            ElseIf sender Is btnCFNonCash1 Then
                dg = dgCFNonCash1 : .gs_NonCashPageButtonClick(cboGroup, cboEntity, cboPeriod, cboSubCategory, dg, True)
            ElseIf sender Is btnCFNonCash2 Then
                dg = dgCFNonCash2 : .gs_NonCashPageButtonClick(cboGroup, cboEntity, cboPeriod, cboSubCategory, dg, False)
            Else
                ' NCI acquisition/disposal is read at group level when no entity is chosen.
                dg = dgMIAcqDisp : .gs_NCIAcqDispPageButtonClick(cboGroup, cboEntity, cboPeriod, cboSubCategory, dg, cboEntity.Text.Trim = "")
            End If
        End With
        ps_ComputeTotals(dg)
    End Sub

    Private Sub btnRemoveGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCFTrf3RemoveTop.Click, btnCFTrf3RemoveBottom.Click, btnCFNonCash1Remove.Click, btnCFNonCash2Remove.Click, btnNCIAcqDispRemove.Click
        Dim dg As FMerge_DataGridViewEntry
        If sender Is btnCFTrf3RemoveTop Then
            dg = dgCFTrf3Top
        ElseIf sender Is btnCFTrf3RemoveBottom Then
            dg = dgCFTrf3Bottom
        ElseIf sender Is btnCFNonCash1Remove Then
            dg = dgCFNonCash1
        ElseIf sender Is btnCFNonCash2Remove Then
            dg = dgCFNonCash2
        Else
            dg = dgMIAcqDisp
        End If
        ' Clearing removes every row at once. These grids are not wired to RowsRemoved, so the
        ' totals are refreshed explicitly.
        dg.Rows.Clear()
        ps_ComputeTotals(dg)
    End Sub

    ''' <summary>
    ''' Update all fetches each line's amount again for its code and the current selection.
    ''' </summary>
    Private Sub llblMIAcqDisp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles llblMIAcqDisp.Click
        ' Rows without a code are left unchanged by ps_RefreshMIAcqDispAmount.
        For Each dgRow As DataGridViewRow In dgMIAcqDisp.Rows
            ps_RefreshMIAcqDispAmount(dgRow)
        Next
        ps_ComputeTotals(dgMIAcqDisp)
    End Sub

    ''' <summary>
    ''' Fetches the amount of one NCI acquisition/disposal line that has a code.
    ''' </summary>
    Private Sub ps_RefreshMIAcqDispAmount(ByVal dgRow As DataGridViewRow)
        ' The code is read from the cell's Tag, not from its displayed value.
        If IsDBStrNull(dgRow.Cells("Code").Tag) <> "" Then
            dgRow.Cells("Amount").Value = clsExtended.FormatNumber(pclsCashFlowStatement.gf_MIAcqDispAmount(dgRow.Cells("Code").Tag, cboPeriod, cboGroup, cboEntity, cboSubCategory), False)
        End If
    End Sub

    ''' <summary>
    ''' The Update button of a line fetches that line's amount again, as Update all does for every line.
    ''' </summary>
    Private Sub dgMIAcqDisp_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgMIAcqDisp.CellClick
        ' Any button column triggers the update, not one matched by name.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse Not TypeOf dgMIAcqDisp.Columns(e.ColumnIndex) Is DataGridViewButtonColumn Then Exit Sub
        ps_RefreshMIAcqDispAmount(dgMIAcqDisp.Rows(e.RowIndex))
        ps_ComputeTotals(dgMIAcqDisp)
    End Sub

    Private Sub btnAdjustedForexManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdjustedForexManual.Click
        ' Replaces the manual adjustment with the amount fetched for the current selection.
        pclsWCashFlowWorking.gs_RetrieveCFManualAmt(cboPeriod, cboSubCategory, cboGroup, cboEntity, txtAdjustedForexManual)
    End Sub

    ''' <summary>
    ''' The forex total adds the seven forex differences, as the reconciliation export does; the
    ''' manual adjustment is typed or fetched with its button.
    ''' </summary>
    Private Sub txtForex_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTBForex.TextChanged, txtCashFlowForex.TextChanged, txtCashFlowSubGroupForex.TextChanged, _
            txtNonCashWeightedAverage.TextChanged, txtAdjustedForex.TextChanged, txtAdjustedEquityForex.TextChanged, txtAdjustedForexManual.TextChanged
        ' Each of the seven boxes triggers this handler. A changed total then raises
        ' txtForexTotal_TextChanged, which recomputes the variance.
        txtForexTotal.Text = clsExtended.FormatNumber(IsDBNumberNull(txtTBForex.Text) + IsDBNumberNull(txtCashFlowForex.Text) + IsDBNumberNull(txtCashFlowSubGroupForex.Text) + IsDBNumberNull(txtNonCashWeightedAverage.Text) + _
                                                      IsDBNumberNull(txtAdjustedForex.Text) + IsDBNumberNull(txtAdjustedEquityForex.Text) + IsDBNumberNull(txtAdjustedForexManual.Text), False)
    End Sub

    ''' <summary>
    ''' The reconciliation amount is the summary total, as the reconciliation export lays it out;
    ''' variance = opening total - reconciliation amount + forex total - closing total, for example
    ''' 1,000 - 200 + 50 - 850 = 0.
    ''' </summary>
    Private Sub txtForexTotal_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtForexTotal.TextChanged
        ' The reconciliation amount copies the summary total's text as it stands.
        txtReconciliationAmt.Text = txtSummaryTotal.Text
        txtVariance.Text = clsExtended.FormatNumber(IsDBNumberNull(txtTotalBegin.Text) - IsDBNumberNull(txtReconciliationAmt.Text) + IsDBNumberNull(txtForexTotal.Text) - IsDBNumberNull(txtTotalEnd.Text), False)
    End Sub

    Private Sub btnSubCatDetail_Click(ByVal sender As Object) Handles btnSubCatDetail.Click, btnSubCatDetailBF.Click
        If Not pclsWCashFlowWorking.gf_ValidateReportUserSecurities Then Exit Sub
        ' The BF button sets the first flag to True; the other button passes False.
        pclsWCashFlowWorking.gf_ProcessReport(New MelbeTor.Rpt_Container, cboPeriod, cboGroup, cboEntity, cboSubCategory, sender Is btnSubCatDetailBF, False)
    End Sub

    ''' <summary>
    ''' The reconciliation page's exports: each asks for a folder, then writes its workbook there.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As Object) Handles btnReconciliationReport.Click, btnTBForexReport.Click, btnCFForexReport.Click, btnWAvgForexReport.Click, btnAdjForexReport.Click, btnAdjForexEquityReport.Click
        Dim strPath As String
        Dim blnStatus As Boolean

        ' Every early exit here leaves the cursor unchanged and shows no message.
        If Not pclsWCashFlowWorking.gf_ValidateReportUserSecurities Then Exit Sub
        form.RootFolder = Environment.SpecialFolder.Desktop
        If form.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        strPath = form.SelectedPath
        If Not CheckFolderExists(strPath) Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        With pclsWCashFlowWorking
            ' The sender decides which workbook is written. The reconciliation export gets every
            ' box and entry grid of the earlier pages.
            If sender Is btnReconciliationReport Then
                blnStatus = .gf_ExportCFReconciliation(strPath, cboGroup, cboEntity, cboSubCategory, txtTBBegin, txtJournalEntries, txtPreAcqBegin, txtDisposalBegin, txtTotalBegin, _
                                                       txtTBEndPeriod, txtJournalEntriesEnd, txtEndPreAcq, txtDisposal, txtTotalEnd, txtSummaryCFMv1, txtSummaryCFMv2, txtSummaryCFTrf1, _
                                                       txtSummaryCFTrf2, txtSummaryCFTrf3Group, txtSummaryCFTrf3Entity, txtSummaryNonCash1, txtSummaryNonCash2, txtSummaryNCIAcqDisp, _
                                                       txtSummaryTotal, txtTBForex, txtCashFlowForex, txtAdjustedForex, txtNonCashWeightedAverage, txtAdjustedForexManual, txtVariance, _
                                                       dgCFMv1Top, dgCFMv2Top, dgCFTrf1Top, dgCFTrf2Top, dgCFTrf3Top, dgCFTrf3Bottom, dgCFNonCash1, dgCFNonCash2, dgMIAcqDisp, cboPeriod, _
                                                       txtSummaryNCIPLGrp, txtSummaryNCIPLEntity, dgCFNCIPLTop, dgCFNCIPLBottom, txtCashFlowSubGroupForex, txtAdjustedEquityForex)
            ElseIf sender Is btnTBForexReport Then
                blnStatus = .gf_ExportCFTBForex(strPath, cboGroup, cboEntity, cboSubCategory, cboPeriod)
            ElseIf sender Is btnCFForexReport Then
                ' The two forex exports share one routine and differ only in their last argument.
                blnStatus = .gf_ExportCFCFForex(strPath, cboGroup, cboEntity, cboSubCategory, cboPeriod, dgCFNonCash2, True, 3)
            ElseIf sender Is btnWAvgForexReport Then
                blnStatus = .gf_ExportCFCFForex(strPath, cboGroup, cboEntity, cboSubCategory, cboPeriod, dgCFNonCash2, True, 4)
            ElseIf sender Is btnAdjForexReport Then
                blnStatus = .gf_ExportAdjForex(strPath, cboGroup, cboEntity, cboSubCategory, cboPeriod, dgCFMv2Top, dgCFTrf2Top, dgCFTrf3Bottom)
            Else
                blnStatus = .gf_ExportAdjEquityForex(strPath, cboGroup, cboEntity, cboSubCategory, cboPeriod, dgCFMv2Top, dgCFTrf2Top, dgCFTrf3Bottom)
            End If
        End With
        Me.Cursor = Cursors.Default
        ' A failed export is reported as an information message after the cursor is restored.
        If blnStatus = False Then
            Call gclsError.gf_ErrorHandler("ExportFail", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information, False)
        End If
    End Sub
#End Region

#Region " Help pictures "
    ''' <summary>
    ''' Each help picture shows the blend panel of the same name (picBoxX shows BPanelX) beside
    ''' the cursor, flipped inside the page when it would run off the right or bottom edge.
    ''' </summary>
    Private Sub picBoxHelp_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picBoxSubsi.MouseMove, picBoxCFCatDetails.MouseMove, picBoxCFMv1.MouseMove, picBoxCFMv2.MouseMove, picBoxCFTrf1.MouseMove, picBoxCFTrf2.MouseMove, picBoxCFTrf3.MouseMove, picBoxCFNonCash1.MouseMove, picBoxCFNonCash2.MouseMove, picBoxNCIAcqDisp.MouseMove, picBoxReconciliationHelp.MouseMove, picBoxReconciliationInfo.MouseMove
        Dim objPictureBox As PictureBox = sender
        ' Substring(6) drops the six letters of "picBox". For example, picBoxCFMv1 gives CFMv1, so
        ' the panel looked up is BPanelCFMv1.
        Dim objHelpPanel As Control = objPictureBox.Parent.Controls("BPanel" & objPictureBox.Name.Substring(6))
        Dim iX, iY As Integer

        ' A panel that is already showing is not moved, so it stays where it first appeared until
        ' the mouse leaves.
        If objHelpPanel Is Nothing OrElse objHelpPanel.Visible Then Exit Sub
        ' The panel opens 15 pixels right of and below the cursor, in the parent's coordinates.
        iX = objPictureBox.Left + e.X + 15
        iY = objPictureBox.Top + e.Y + 15
        ' For example, with parent width 800, box left 700, e.X 50 and panel width 200: iX = 765,
        ' and 965 > 800, so iX = 765 - 15 - 200 = 550.
        If iX + objHelpPanel.Width > objPictureBox.Parent.Width Then iX = iX - 15 - objHelpPanel.Width
        If iY + objHelpPanel.Height > objPictureBox.Parent.Height Then iY = iY - 15 - objHelpPanel.Height
        ' Clamped at zero, so a flipped panel never starts above or left of its parent.
        objHelpPanel.Location = New Point(Math.Max(iX, 0), Math.Max(iY, 0))
        objHelpPanel.Visible = True
        objHelpPanel.BringToFront()
    End Sub

    Private Sub picBoxHelp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBoxSubsi.MouseLeave, picBoxCFCatDetails.MouseLeave, picBoxCFMv1.MouseLeave, picBoxCFMv2.MouseLeave, picBoxCFTrf1.MouseLeave, picBoxCFTrf2.MouseLeave, picBoxCFTrf3.MouseLeave, picBoxCFNonCash1.MouseLeave, picBoxCFNonCash2.MouseLeave, picBoxNCIAcqDisp.MouseLeave, picBoxReconciliationHelp.MouseLeave, picBoxReconciliationInfo.MouseLeave
        Dim objPictureBox As PictureBox = sender
        Dim objHelpPanel As Control = objPictureBox.Parent.Controls("BPanel" & objPictureBox.Name.Substring(6))
        ' A picture without a matching panel is ignored here, as in the move handler.
        If objHelpPanel IsNot Nothing Then objHelpPanel.Visible = False
    End Sub
#End Region


End Class
