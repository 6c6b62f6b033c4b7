' Maintains, for one financial period at a time, a list of reporting-group and journal-entry pairs
' in dgListing. A summary tab is used to pick a period and a details tab to edit its pairs.
' Retrieval, validation, saving and deletion all go through the
' pclsTrxKeyFinancial_JEGroupRpt_Exclude instance; the form moves values between its controls and
' that class. Pairs are built on three selection tabs (selected groups × selected journals, one
' journal × groups, one group × journals) and merged into dgListing by the codes held in the cell
' Tags. The flags bIsFormLoad and bExitLoad are raised around programmatic control changes so
' handlers skip their work, and mblnDirty records unsaved edits for the save prompts.
Imports FMergeBusiness

Public Class Trx_KeyFinancial_JEGroupRpt_Exclude
    Inherits BsForm
    ''' <summary>
    ''' The single business-class instance every handler delegates to for initialising controls,
    ''' retrieving, validating, saving and deleting; its state, such as pgTransactionYearType,
    ''' carries across calls.
    ''' </summary>
    Dim pclsTrxKeyFinancial_JEGroupRpt_Exclude As New clsTrxKeyFinancial_JEGroupRpt_Exclude
    ''' <summary>
    ''' Saved or Dirty. Grid row and cell changes and the three process buttons set Dirty; loads,
    ''' saves and discarded edits set Saved. gf_NavigateRecord and gf_CloseForm read it to decide
    ''' whether to prompt.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    ''' <summary>
    ''' While True, handlers skip starting the progress thread and changing the cursor; raised
    ''' around programmatic changes and lowered once they are done.
    ''' </summary>
    Private bIsFormLoad As Boolean = True
    ''' <summary>
    ''' While True, chkShowAll and the journal and group combo handlers skip their reload and
    ''' filtering work; it is raised and lowered together with bIsFormLoad.
    ''' </summary>
    Private bExitLoad As Boolean = True
    ''' <summary>
    ''' Period code last loaded or saved. cboPeriod_Validated compares against it to ignore re-entry
    ''' on the same period and restores the combo to it on Cancel; ClearForm resets it to an empty
    ''' string.
    ''' </summary>
    Dim sFinSavePeriodCode As String = ""
    Private ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Set to 1 only while the Close button handler runs, so tabpDetails_Leave does not raise a
    ''' second save prompt meanwhile.
    ''' </summary>
    Private iClickTime As Integer
    ''' <summary>
    ''' Row index stored by dgListing_CellLeave; dgListing_CellBeginEdit compares it with the
    ''' editing row so gf_CheckShowAll runs only when the edit moves to another row.
    ''' </summary>
    Private iRow As Integer
    ''' <summary>
    ''' Answer from gf_NavigateRecord in cboPeriod_Validated: Yes saves the old period first, No
    ''' discards its edits, Cancel stays on it.
    ''' </summary>
    Private lngMessage As MsgBoxResult
    ''' <summary>
    ''' Sets up the summary and detail controls with the flags still True, so handlers raised during
    ''' setup do nothing. The form closes if the user group may not view it. Any exception is
    ''' reported and the form closes.
    ''' </summary>
    Private Sub Trx_KeyFinancial_JEGroupRpt_Exclude_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Initialize Control
            With pclsTrxKeyFinancial_JEGroupRpt_Exclude
                .gf_IntializeForm(dgvSummary, lblPeriod, cboPeriod)

                .gf_IntializeForm(cboPeriod, dgReportingGrp, dgJournal, cboJournalEntry, dgJrListing, cboGroup, dgGrpListing, cboListingGrp, cboListingJr, dgListing)

            End With

            ' The three ShowAll boxes are checked before the flags are lowered; chkShowAll's
            ' handler skips its row pass while bExitLoad is True.
            chkJrListingShowAll.Checked = True
            chkGrpListingShowAll.Checked = True

            chkShowAll.Checked = True

            bIsFormLoad = False
            bExitLoad = False

            ' Set after setup because grid events raised while filling controls (RowsAdded,
            ' CellValueChanged) mark the form Dirty; resetting here keeps the first navigation
            ' from prompting.
            mblnDirty = clsData.Modified.Saved

            ' The view check comes after the controls are set up, so the lookups and grids are
            ' already initialised when a refused group's form is closed.
            If clsData.gf_ValidateAllowViewForm("KeyFinanceTrans", clsData.UserGroupId, False) = False Then
                Me.Close()
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Shapes the period lookup's drop-down grid after it binds, by the year type the business
    ''' class reports: "Year" titles the fiscal year column, "Quarter" the quarter column, and any
    ''' other value the fiscal period, with the code columns hidden in each case. The column names
    ''' must match what the lookup's data returns, or the Columns lookup throws.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, _
                                                       ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsTrxKeyFinancial_JEGroupRpt_Exclude.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsTrxKeyFinancial_JEGroupRpt_Exclude.pgTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105
            End If
        End With
    End Sub

    Private Sub cboPeriod_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPeriod.TextChanged
        ' A pending validation marker on the period is dropped as soon as its text changes.
        ErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Runs when the user leaves cboPeriod. If there are unsaved edits, gf_NavigateRecord asks
    ''' whether to save them under the old period before the new one is loaded. Then the form is
    ''' cleared, the new period retrieved, and mblnDirty and sFinSavePeriodCode updated.
    ''' </summary>
    Private Sub cboPeriod_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPeriod.Validated
        If cboPeriod.Text.Trim = "" Then Exit Sub
        ' Leaving the combo on the period already loaded does nothing, so re-focusing neither
        ' reloads nor prompts.
        If cboPeriod.Text("Fin_Period_Code") = sFinSavePeriodCode Then Exit Sub

        Try
            Dim sNewFinPeriodCode As String = ""
            With pclsTrxKeyFinancial_JEGroupRpt_Exclude

                Dim bIsSaved As Boolean
                Dim bIsLoad As Boolean
                ' Nothing unsaved, so the new period can be loaded straight away.
                If mblnDirty = clsData.Modified.Saved Then
                    bIsSaved = True
                Else
                    ' A period was already loaded, so its edits warrant a prompt. bIsSaved starts
                    ' True and is turned False only by a failed Yes or by Cancel.
                    If sFinSavePeriodCode <> "" Then
                        bIsLoad = True
                        bIsSaved = True
                    Else
                        ' No period loaded yet: gf_RetrieveRecord is called with True as its third
                        ' argument to decide whether to prompt. When it returns False, bIsSaved
                        ' stays False and the form is only marked Dirty below.
                        If .gf_RetrieveRecord(cboPeriod, dgListing, True) Then
                            bIsLoad = True
                        Else
                            bIsLoad = False
                        End If
                    End If

                    If bIsLoad Then
                        sNewFinPeriodCode = cboPeriod.Text("Fin_Period_Code")
                        ' The combo is pointed back at the old period before prompting, so a save
                        ' on Yes writes the edits under the period they belong to; the new code
                        ' waits in sNewFinPeriodCode.
                        cboPeriod.ReturnID(sFinSavePeriodCode, "Fin_Period_Code")

                        lngMessage = clsData.gf_NavigateRecord(mblnDirty)

                        ' Yes: validate and save the old period, then switch to the new code. A
                        ' validation failure puts the combo back on the old period. A failed save
                        ' also leaves it there, because the new code is restored only after a
                        ' successful save.
                        If lngMessage = MsgBoxResult.Yes Then
                            If .gf_Validate(ErrorProvider, cboPeriod, dgListing) Then
                                If .gf_SaveRecord(cboPeriod, dgListing, Me.Name) Then
                                    cboPeriod.ReturnID(sNewFinPeriodCode, "Fin_Period_Code")
                                    bIsSaved = True
                                Else
                                    bIsSaved = False
                                End If
                            Else
                                cboPeriod.ReturnID(sFinSavePeriodCode, "Fin_Period_Code")
                                bIsSaved = False
                            End If
                        ElseIf lngMessage = MsgBoxResult.No Then
                            ' No: the edits are dropped and the new period will be loaded.
                            cboPeriod.ReturnID(sNewFinPeriodCode, "Fin_Period_Code")
                            bIsSaved = True
                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            ' Cancel: stay on the old period with its edits kept.
                            cboPeriod.ReturnID(sFinSavePeriodCode, "Fin_Period_Code")
                            bIsSaved = False
                        End If
                    End If

                End If

                ' Loading the new period. ClearForm empties sFinSavePeriodCode, so the comparison
                ' below is against an empty string. For example, new code "P2" with no stored
                ' record gives "P2" <> "", and the form is marked Dirty.
                If bIsSaved Then
                    ClearForm()
                    .gf_IntializeForm(cboPeriod, dgReportingGrp, dgJournal, cboJournalEntry, dgJrListing, cboGroup, dgGrpListing, cboListingGrp, cboListingJr, dgListing)

                    'retrieve data
                    If .gf_RetrieveRecord(cboPeriod, dgListing, False) Then
                        mblnDirty = clsData.Modified.Saved
                    Else
                        If cboPeriod.Text("Fin_Period_Code") <> sFinSavePeriodCode Then
                            mblnDirty = clsData.Modified.Dirty
                        End If
                    End If
                Else
                    ' Nothing was loaded: an empty combo leaves mblnDirty alone, and any other
                    ' text marks the form Dirty so the pending edits are still prompted for later.
                    If cboPeriod.Text.Trim = "" Then
                    Else
                        mblnDirty = clsData.Modified.Dirty
                    End If

                End If
                ' Recorded on every path, including Cancel, where the combo already holds the old
                ' code again.
                sFinSavePeriodCode = cboPeriod.Text("Fin_Period_Code")
            End With
        Finally
            ' Runs whether or not the prompt or save throws; no Catch is present, so an exception
            ' still reaches the caller after the cursor is reset.
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
        End Try
    End Sub

    ''' <summary>
    ''' Shared by the group lookup on the selection tab and the listing filter lookup. The sender is
    ''' cast to the lookup control, so one handler formats either drop-down.
    ''' </summary>
    Private Sub cboGrpLookUp_DataCompleteBinding(ByVal sender As System.Object, _
                                                       ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding, cboListingGrp.DataCompleteBinding
        With DirectCast(sender, DrateTix.FMerge_LookUpDGV).dgvLookUp
            .Columns("Fin_BI_ReportingCode").Visible = False
            .Columns("Description").HeaderText = "Reporting Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Shared by the journal lookup on the selection tab and the listing filter lookup, in the same
    ''' way as the group handler.
    ''' </summary>
    Private Sub cboJrLookUp_DataCompleteBinding(ByVal sender As System.Object, _
                                                   ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboJournalEntry.DataCompleteBinding, cboListingJr.DataCompleteBinding
        With DirectCast(sender, DrateTix.FMerge_LookUpDGV).dgvLookUp
            .Columns("Fin_JournalCode").Visible = False
            .Columns("JournalNo").HeaderText = "Journal No"
            .Columns("JournalDate").HeaderText = "Journal Date"
        End With
    End Sub


    ''' <summary>
    ''' Choosing a journal reloads dgJrListing through gs_cboJournalTextChanged, along with its
    ''' ShowAll and SelectAll boxes. The progress thread and cursor change are skipped while
    ''' bIsFormLoad is True, and the reload while bExitLoad is True. Clearing the combo with only
    ''' bIsFormLoad raised, as the tab switch and btnJrProcess do, still reloads, just without the
    ''' wait cursor. Exceptions are swallowed without a message.
    ''' </summary>
    Private Sub cboJournalEntry_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboJournalEntry.TextChanged
        Try
            If Not bIsFormLoad Then
                Me.Cursor = Cursors.WaitCursor
                Dim thread As Threading.Thread = Nothing
                ' BackgroundProcessBar runs on its own thread at highest priority, and
                ' IsBackground lets the application exit without waiting for it. Afterwards
                ' SplashFrom.LoadingCircle1 is deactivated, with DoEvents pumping messages on
                ' either side so the change is painted.
                thread = New Threading.Thread(AddressOf BackgroundProcessBar)
                thread.Priority = Threading.ThreadPriority.Highest
                thread.IsBackground = True
                thread.Start()
            End If

            If Not bExitLoad Then
                pclsTrxKeyFinancial_JEGroupRpt_Exclude.gs_cboJournalTextChanged(cboJournalEntry, dgListing, dgJrListing, chkJrListingShowAll, chkJrListingSelectAll)
            End If

            If Not bIsFormLoad Then
                Me.Cursor = Cursors.Default
                System.Windows.Forms.Application.DoEvents()
                SplashFrom.LoadingCircle1.Active = False
                System.Windows.Forms.Application.DoEvents()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as cboJournalEntry_TextChanged for a reporting group: gs_cboGroupTextChanged
    ''' reloads dgGrpListing with its ShowAll and SelectAll boxes.
    ''' </summary>
    Private Sub cboGroup_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        Try
            If Not bIsFormLoad Then
                Me.Cursor = Cursors.WaitCursor
                Dim thread As Threading.Thread = Nothing
                thread = New Threading.Thread(AddressOf BackgroundProcessBar)
                thread.Priority = Threading.ThreadPriority.Highest
                thread.IsBackground = True
                thread.Start()
            End If

            If Not bExitLoad Then
                pclsTrxKeyFinancial_JEGroupRpt_Exclude.gs_cboGroupTextChanged(cboGroup, dgListing, dgGrpListing, chkGrpListingShowAll, chkGrpListingSelectAll)
            End If

            If Not bIsFormLoad Then
                Me.Cursor = Cursors.Default
                System.Windows.Forms.Application.DoEvents()
                SplashFrom.LoadingCircle1.Active = False
                System.Windows.Forms.Application.DoEvents()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Changing either listing filter re-runs the chkShowAll filter pass; sender and e are passed
    ''' as Nothing, and that handler never reads them.
    ''' </summary>
    Private Sub cboListingGrp_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboListingGrp.TextChanged
        chkShowAll_CheckedChanged(Nothing, Nothing)
    End Sub

    Private Sub cboListingJr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboListingJr.TextChanged
        chkShowAll_CheckedChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Deletes the loaded period after four gates in order: user rights, a valid period, a Yes from
    ''' gf_DeleteTrans for the status gf_RetrieveDeleteRecord returns, and gf_ValidateRecord. If any
    ''' gate fails, the handler stops without further action.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim iStatus As Integer
        With pclsTrxKeyFinancial_JEGroupRpt_Exclude
            If .gf_ValidateUserSecurities(False) Then
                If .gf_Validate(ErrorProvider, cboPeriod) Then
                    iStatus = .gf_RetrieveDeleteRecord(cboPeriod)
                    If clsData.gf_DeleteTrans(iStatus) = DialogResult.Yes Then
                        'Delete
                        If .gf_ValidateRecord(ErrorProvider, True, cboPeriod) Then
                            If .gf_DeleteRecord(cboPeriod.Text("Fin_Period_Code"), True, Me.Name) Then
                                'Reset Data After Delete
                                bIsFormLoad = True
                                bExitLoad = True
                                pclsTrxKeyFinancial_JEGroupRpt_Exclude.gf_IntializeForm(dgvSummary, lblPeriod, cboPeriod)

                                bIsFormLoad = False
                                bExitLoad = False
                                tabInfomation.SelectTab("tabpSummary")
                                mblnDirty = clsData.Modified.Saved

                            End If
                        End If
                    End If
                End If
            End If
        End With
    End Sub

#Region "Toolbar Function"
    ''' <summary>
    ''' Closes only when rights, validation and save all succeed. A validation failure switches to
    ''' the listing tab, where dgListing is shown. The progress indicator is stopped at the end on
    ''' every path.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Me.Cursor = Cursors.WaitCursor
        Dim thread As Threading.Thread = Nothing
        thread = New Threading.Thread(AddressOf BackgroundProcessBar)
        thread.Priority = Threading.ThreadPriority.Highest
        thread.IsBackground = True
        thread.Start()

        With pclsTrxKeyFinancial_JEGroupRpt_Exclude
            If .gf_ValidateUserSecurities(True) Then
                'Validate to save
                If .gf_Validate(ErrorProvider, cboPeriod, dgListing) Then
                    'Save  
                    If .gf_SaveRecord(cboPeriod, dgListing, Me.Name) Then
                        mblnDirty = clsData.Modified.Saved
                        Me.Close()
                    End If
                Else
                    TabJrReportingGrpSelection.SelectTab("TabpListing")
                End If
            End If
        End With

        Me.Cursor = Cursors.Default
        System.Windows.Forms.Application.DoEvents()
        SplashFrom.LoadingCircle1.Active = False
        System.Windows.Forms.Application.DoEvents()


    End Sub

    ''' <summary>
    ''' Saves and stays on the form: after validation the same period is reloaded through
    ''' RetrieveFormData and focus returns to cboPeriod.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Me.Cursor = Cursors.WaitCursor
        Dim thread As Threading.Thread = Nothing
        thread = New Threading.Thread(AddressOf BackgroundProcessBar)
        thread.Priority = Threading.ThreadPriority.Highest
        thread.IsBackground = True
        thread.Start()
        With pclsTrxKeyFinancial_JEGroupRpt_Exclude
            If .gf_ValidateUserSecurities(True) Then
                'Validate to save
                If .gf_Validate(ErrorProvider, cboPeriod, dgListing) Then
                    'Save  
                    .gf_SaveRecord(cboPeriod, dgListing, Me.Name)
                    RetrieveFormData()
                    ' Read back because RetrieveFormData, through ClearForm, emptied
                    ' sFinSavePeriodCode; without it, the next cboPeriod_Validated would treat the
                    ' same period as a change.
                    sFinSavePeriodCode = cboPeriod.Text("Fin_Period_Code")
                    cboPeriod.Focus()
                    mblnDirty = clsData.Modified.Saved
                Else
                    TabJrReportingGrpSelection.SelectTab("TabpListing")
                End If
            End If
        End With

        Me.Cursor = Cursors.Default
        System.Windows.Forms.Application.DoEvents()
        SplashFrom.LoadingCircle1.Active = False
        System.Windows.Forms.Application.DoEvents()
        mblnDirty = clsData.Modified.Saved

    End Sub

    ''' <summary>
    ''' iClickTime brackets the prompt so tabpDetails_Leave, raised while this runs, does not prompt
    ''' a second time. Yes hands over to Save and Close, No marks the form Saved, and any other
    ''' answer leaves mblnDirty as it is.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        Dim dlgClose As DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = DialogResult.No Then
            mblnDirty = clsData.Modified.Saved
        End If

        iClickTime = 0
    End Sub

    ''' <summary>
    ''' Index 0 is the summary: it is rebuilt with handlers muted and error markers cleared. Any
    ''' other tab loads the details for the period in cboPeriod. Both paths end Saved; unsaved edits
    ''' are prompted for in tabpDetails_Leave, not here.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        'remember to check the mdi form's toolbar is visible
        With pclsTrxKeyFinancial_JEGroupRpt_Exclude
            If tabInfomation.SelectedIndex = 0 Then
                bIsFormLoad = True
                bExitLoad = True
                .gf_IntializeForm(dgvSummary, lblPeriod, cboPeriod)
                bIsFormLoad = False
                bExitLoad = False
                ErrorProvider.Clear()
                mblnDirty = clsData.Modified.Saved

            Else
                RetrieveFormData()
                'remember to focus to first control 
                cboPeriod.Focus()

                mblnDirty = clsData.Modified.Saved

            End If
        End With
    End Sub

    ''' <summary>
    ''' Acts only when tabInfomation itself holds focus, and not during Close (iClickTime = 1). Yes
    ''' saves through Save and New; any other answer reloads the period from storage and discards
    ''' the edits.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        If iClickTime = 1 Then Exit Sub
        If tabInfomation.Focused = True Then
            If clsData.gf_CloseForm(mblnDirty) = DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                RetrieveFormData()
                mblnDirty = clsData.Modified.Saved
            End If
        End If
    End Sub
#End Region

#Region "Grid Status"
    Private Sub dgReportingGrp_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportingGrp.CellEndEdit
        ps_dgCommonCellEndEdit(dgReportingGrp)
    End Sub

    Private Sub dgJournal_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgJournal.CellEndEdit
        ps_dgCommonCellEndEdit(dgJournal)
    End Sub

    Private Sub dgJrListing_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgJrListing.CellEndEdit
        ps_dgCommonCellEndEdit(dgJrListing)
    End Sub

    Private Sub dgGrpListing_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgGrpListing.CellEndEdit
        ps_dgCommonCellEndEdit(dgGrpListing)
    End Sub

    ''' <summary>
    ''' Clears the ErrorText that validation put on the first selected cell once editing ends; a
    ''' grid with no selection is left alone.
    ''' </summary>
    Private Sub ps_dgCommonCellEndEdit(ByRef dgObj As DrateTix.FMerge_DataGridViewEntry)
        If dgObj.SelectedCells.Count > 0 Then
            dgObj.SelectedCells(0).ErrorText = ""
        End If
    End Sub

    ''' <summary>
    ''' With no selected cell the edit is cancelled; otherwise gf_DatagridLookupColumn is called for
    ''' the selected column and the period. gf_CheckShowAll runs only when the edit is on a row
    ''' other than the one last left (iRow). Errors are shown in a message box.
    ''' </summary>
    Private Sub dgListing_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgListing.CellBeginEdit
        Try
            If dgListing.SelectedCells.Count > 0 Then
                pclsTrxKeyFinancial_JEGroupRpt_Exclude.gf_DatagridLookupColumn(dgListing, dgListing.SelectedCells(0).ColumnIndex, cboPeriod)
            Else
                e.Cancel = True
            End If
            If Not iRow = e.RowIndex Then
                pclsTrxKeyFinancial_JEGroupRpt_Exclude.gf_CheckShowAll(dgListing, chkShowAll, cboListingGrp, cboListingJr)
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The error marker is cleared and gf_GetChartOfAccDesc is called with the edited column and
    ''' the period.
    ''' </summary>
    Private Sub dgListing_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgListing.CellEndEdit
        If dgListing.SelectedCells.Count > 0 Then
            dgListing.SelectedCells(0).ErrorText = ""
            pclsTrxKeyFinancial_JEGroupRpt_Exclude.gf_GetChartOfAccDesc(dgListing, e.ColumnIndex, cboPeriod)
        End If

    End Sub

    ''' <summary>
    ''' iRow is stored before delegating so the next CellBeginEdit can detect a row change; leaving
    ''' a cell runs the end-edit step even when no edit took place.
    ''' </summary>
    Private Sub dgListing_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgListing.CellLeave
        iRow = e.RowIndex
        dgListing_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Shades the JournalDate cell of every row except the last, which the code treats throughout
    ''' as the grid's new-entry row, then marks the form Dirty. For example, with 4 rows the loop
    ''' covers indexes 0 to 2. A grid with a single column is neither shaded nor marked. Errors are
    ''' swallowed.
    ''' </summary>
    Private Sub dgListing_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgListing.RowsAdded

        Try
            Dim dgList As DrateTix.FMerge_DataGridViewEntry = CType(sender, DrateTix.FMerge_DataGridViewEntry)
            With dgList
                If .ColumnCount = 1 Then Exit Sub
                For intCount As Integer = 0 To .RowCount - 2
                    .Rows(intCount).Cells("JournalDate").Style.BackColor = Color.Beige
                Next
            End With
            mblnDirty = clsData.Modified.Dirty
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Removing rows reuses the add handler to re-shade and mark Dirty; e is passed as Nothing, and
    ''' that handler does not read it.
    ''' </summary>
    Private Sub dgListing_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgListing.RowsRemoved
        dgListing_RowsAdded(sender, Nothing)
    End Sub

    ''' <summary>
    ''' Any value change, including one made by code, marks the form Dirty.
    ''' </summary>
    Private Sub dgListing_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgListing.CellValueChanged
        mblnDirty = clsData.Modified.Dirty
    End Sub

#End Region

#Region "Grid Popup Menu "

    ''' <summary>
    ''' Right-click menu for dgListing, shown when its DataGridContextMenu is on. The clicked row's
    ''' Group cell becomes current first, so Delete Row acts on the row under the pointer rather
    ''' than the previously current one.
    ''' </summary>
    Private Sub dgListing_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgListing.MouseClick

        With dgListing
            If .DataGridContextMenu = True Then
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    GridOption.Opacity = 50
                    If dgListing.Rows.Count > 0 Then
                        Dim iRowIndex As Integer = dgListing.HitTest(e.X, e.Y).RowIndex
                        If iRowIndex >= 0 Then
                            ' Handles right clicking but does not move the cursor
                            ' As such, rows can be deleted without moving the cursor on the correct cell first
                            If e.Button = Windows.Forms.MouseButtons.Right Then
                                Try
                                    ' SelectedCells(0) throws when nothing is selected; the empty
                                    ' Catch lets the menu still open.
                                    If Not iRowIndex = dgListing.SelectedCells(0).RowIndex Then
                                        dgListing.CurrentCell = dgListing.Rows(iRowIndex).Cells("Group")
                                        dgListing.CurrentRow.Selected = False
                                        dgListing.Rows(iRowIndex).Cells("Group").Selected = True
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    End If

                    ' Delete Row needs more than one row and Delete All more than two, counting
                    ' the new-entry row. With 3 rows (two data rows), both are enabled; with 2
                    ' rows, only Delete Row is.
                    If dgListing.Rows.Count <= 1 Then
                        ToolDeleteRow.Enabled = False
                    Else
                        ToolDeleteRow.Enabled = True
                    End If
                    If dgListing.Rows.Count > 2 Then
                        ToolDeleteAll.Enabled = True
                    Else
                        ToolDeleteAll.Enabled = False
                    End If

                    GridOption.Show(dgListing, dgListing.Location.X, dgListing.Location.Y)
                End If
            End If
        End With

    End Sub

#End Region

#Region "Summary Data"
    ''' <summary>
    ''' Starts a new entry: the summary is rebuilt with handlers muted, the detail controls are
    ''' cleared and initialised for whatever cboPeriod then holds, and the details tab opens marked
    ''' Saved.
    ''' </summary>
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click

        bIsFormLoad = True
        bExitLoad = True

        'Loop Change Header
        pclsTrxKeyFinancial_JEGroupRpt_Exclude.gf_IntializeForm(dgvSummary, lblPeriod, cboPeriod)

        bIsFormLoad = False
        bExitLoad = False

        'retrieve new data
        RetrieveFormData()

        tabInfomation.SelectTab("tabpDetails")

        'remember to focus to first control 
        cboPeriod.Focus()
        mblnDirty = clsData.Modified.Saved

    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        If Not dgvSummary.dgvData.RowCount > 0 Then Exit Sub

        bIsFormLoad = True
        bExitLoad = True

        ' The period code is set while cboPeriod.ReturnID selects that row. RetrieveFormData then
        ' calls ClearForm, which empties sFinSavePeriodCode again, so after this handler the field
        ' holds an empty string.
        sFinSavePeriodCode = CStr(dgvSummary.dgvData.CurrentRow().Cells("Fin_Period_Code").Value)
        cboPeriod.ReturnID(sFinSavePeriodCode, "Fin_Period_Code")

        bIsFormLoad = False
        bExitLoad = False

        'retrieve new data
        RetrieveFormData()

        'remember to focus to first control 
        cboPeriod.Focus()
        mblnDirty = clsData.Modified.Saved

        tabInfomation.SelectTab("tabpDetails")
    End Sub
#End Region

    ''' <summary>
    ''' Reloads the details tab: ClearForm resets filters, selections and sFinSavePeriodCode. The
    ''' detail controls are then initialised, and gf_RetrieveRecord (third argument False) loads
    ''' dgListing for the period in cboPeriod. Its result is not used; callers set mblnDirty
    ''' themselves.
    ''' </summary>
    Private Sub RetrieveFormData()

        ClearForm()

        ' Raised again because ClearForm lowers both flags as it returns.
        bIsFormLoad = True
        bExitLoad = True

        With pclsTrxKeyFinancial_JEGroupRpt_Exclude
            .gf_IntializeForm(cboPeriod, dgReportingGrp, dgJournal, cboJournalEntry, dgJrListing, cboGroup, dgGrpListing, cboListingGrp, cboListingJr, dgListing)
            'retrieve data
            .gf_RetrieveRecord(cboPeriod, dgListing, False)
        End With

        bIsFormLoad = False
        bExitLoad = False
    End Sub

    ''' <summary>
    ''' Returns the details tab to its starting state: selection combos empty, ShowAll boxes
    ''' checked, SelectAll boxes cleared, listing filters emptied and disabled, and the process tab
    ''' selected. Both flags are False on exit whatever they were on entry, so callers that need
    ''' them raised must raise them again.
    ''' </summary>
    Private Sub ClearForm()
        'Clear control
        bIsFormLoad = True
        bExitLoad = True

        sFinSavePeriodCode = ""
        cboJournalEntry.Text = ""
        chkJrListingShowAll.Checked = True
        chkJrListingSelectAll.Checked = False

        cboGroup.Text = ""
        chkGrpListingShowAll.Checked = True
        chkGrpListingSelectAll.Checked = False

        chkShowAll.Checked = True
        cboListingGrp.Text = ""
        cboListingGrp.Enabled = False
        cboListingJr.Text = ""
        cboListingJr.Enabled = False

        TabJrReportingGrpSelection.SelectTab("TabpSelectProcess")

        bIsFormLoad = False
        bExitLoad = False
    End Sub

    ''' <summary>
    ''' Copies the SelectAll state into the Select cell of every reporting-group row.
    ''' </summary>
    Private Sub chkReportingGrpSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReportingGrpSelectAll.CheckedChanged
        With dgReportingGrp
            If .Rows.Count > 0 Then
                For iRow As Integer = 0 To .Rows.Count - 1
                    .Rows(iRow).Cells("Select").Value = chkReportingGrpSelectAll.Checked
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Copies the check state into the Select cell of every journal row.
    ''' </summary>
    Private Sub chkJrCheckAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkJrCheckAll.CheckedChanged
        With dgJournal
            If .Rows.Count > 0 Then
                For iRow As Integer = 0 To .Rows.Count - 1
                    .Rows(iRow).Cells("Select").Value = chkJrCheckAll.Checked
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Sets every journal-listing row's Select to match, then drives chkJrListingShowAll. Checking
    ''' SelectAll shows all rows. Unchecking sets ShowAll to False, which filters to selected rows;
    ''' with none selected, that filter hides nothing.
    ''' </summary>
    Private Sub chkJrListingSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkJrListingSelectAll.CheckedChanged
        With dgJrListing
            If .Rows.Count > 0 Then
                For iRow As Integer = 0 To .Rows.Count - 1
                    .Rows(iRow).Cells("Select").Value = chkJrListingSelectAll.Checked
                Next

            End If
        End With

        If chkJrListingSelectAll.Checked Then
            chkJrListingShowAll.Checked = True
        Else
            chkJrListingShowAll.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' With ShowAll checked, every row is shown. Unchecked, rows whose Select is False are hidden,
    ''' but only if at least one row is selected; otherwise visibility is unchanged. For example,
    ''' rows A, B and C with only B selected leave just B visible.
    ''' </summary>
    Private Sub chkJrListingShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkJrListingShowAll.CheckedChanged
        Try
            If dgJrListing.Rows.Count <= 0 Then Exit Sub

            If chkJrListingShowAll.Checked = True Then
                For iRow As Integer = 0 To dgJrListing.Rows.Count - 1
                    dgJrListing.Rows(iRow).Visible = True
                Next
            Else
                Dim bSelectedTrue As Boolean

                ' The current cell is cleared first because a DataGridView raises
                ' InvalidOperationException when asked to hide the row holding its current cell.
                dgJrListing.CurrentCell = Nothing
                'determine whether any row is selected as true. If Yes then only we proceed to check any unselected row
                For iRow As Integer = 0 To dgJrListing.RowCount - 1
                    If dgJrListing.Rows(iRow).Cells("Select").Value = True Then
                        bSelectedTrue = True
                        Exit For
                    End If
                Next

                If bSelectedTrue Then
                    For iRow As Integer = 0 To dgJrListing.RowCount - 1
                        If dgJrListing.Rows(iRow).Cells("Select").Value = False Then
                            dgJrListing.Rows(iRow).Visible = False
                        End If
                    Next
                End If

            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same as the journal-listing SelectAll, for dgGrpListing and chkGrpListingShowAll.
    ''' </summary>
    Private Sub chkGrpListingSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGrpListingSelectAll.CheckedChanged
        With dgGrpListing
            If .Rows.Count > 0 Then
                For iRow As Integer = 0 To .Rows.Count - 1
                    .Rows(iRow).Cells("Select").Value = chkGrpListingSelectAll.Checked
                Next
            End If
        End With
        If chkGrpListingSelectAll.Checked Then
            chkGrpListingShowAll.Checked = True
        Else
            chkGrpListingShowAll.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Same filter as chkJrListingShowAll_CheckedChanged, applied to dgGrpListing.
    ''' </summary>
    Private Sub chkGrpListingShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGrpListingShowAll.CheckedChanged
        Try
            If dgGrpListing.Rows.Count <= 0 Then Exit Sub

            If chkGrpListingShowAll.Checked = True Then
                For iRow As Integer = 0 To dgGrpListing.Rows.Count - 1
                    dgGrpListing.Rows(iRow).Visible = True
                Next
            Else
                Dim bSelectedTrue As Boolean

                dgGrpListing.CurrentCell = Nothing
                'determine whether any row is selected as true. If Yes then only we proceed to check any unselected row
                For iRow As Integer = 0 To dgGrpListing.RowCount - 1
                    If dgGrpListing.Rows(iRow).Cells("Select").Value = True Then
                        bSelectedTrue = True
                        Exit For
                    End If
                Next

                If bSelectedTrue Then
                    For iRow As Integer = 0 To dgGrpListing.RowCount - 1
                        If dgGrpListing.Rows(iRow).Cells("Select").Value = False Then
                            dgGrpListing.Rows(iRow).Visible = False
                        End If
                    Next
                End If

            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Filters dgListing by the two listing lookups. When unchecked and bExitLoad is False, each
    ''' row with both tags set is shown only if it matches every filter that has a value; with
    ''' neither filter set, visibility is left as it was. When checked, every row is shown and both
    ''' filters are cleared and disabled. The filter combos are enabled or disabled whatever
    ''' bExitLoad is.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            If Not bIsFormLoad Then
                Me.Cursor = Cursors.WaitCursor
                Dim thread As Threading.Thread = Nothing
                thread = New Threading.Thread(AddressOf BackgroundProcessBar)
                thread.Priority = Threading.ThreadPriority.Highest
                thread.IsBackground = True
                thread.Start()
            End If

            If chkShowAll.Checked = False Then
                If Not bExitLoad Then
                    If dgListing.RowCount > 0 Then
                        Dim sGroup As String
                        Dim sJournal As String
                        For iRowIndex As Integer = 0 To dgListing.RowCount - 1

                            ' Tags hold the codes and the cell values only display text; rows
                            ' lacking either tag are not touched. For example, with group filter
                            ' code "12" and no journal filter, a row tagged 12 stays visible and
                            ' one tagged 15 is hidden, whatever its journal.
                            If Not dgListing.Rows(iRowIndex).Cells("Group").Tag = Nothing And _
                                Not dgListing.Rows(iRowIndex).Cells("JournalNo").Tag = Nothing Then
                                sGroup = clsExtended.IsDBStrNull(cboListingGrp.Text("Fin_BI_ReportingCode"))
                                sJournal = clsExtended.IsDBStrNull(cboListingJr.Text("Fin_JournalCode"))
                                If sGroup <> "" And sJournal <> "" Then
                                    If clsExtended.IsDBStrNull(dgListing.Rows(iRowIndex).Cells("Group").Tag) = sGroup And _
                                        clsExtended.IsDBStrNull(dgListing.Rows(iRowIndex).Cells("JournalNo").Tag) = sJournal Then
                                        dgListing.Rows(iRowIndex).Visible = True
                                    Else
                                        dgListing.Rows(iRowIndex).Visible = False
                                    End If
                                ElseIf sGroup <> "" Then
                                    If clsExtended.IsDBStrNull(dgListing.Rows(iRowIndex).Cells("Group").Tag) = sGroup Then
                                        dgListing.Rows(iRowIndex).Visible = True
                                    Else
                                        dgListing.Rows(iRowIndex).Visible = False
                                    End If
                                ElseIf sJournal <> "" Then
                                    If clsExtended.IsDBStrNull(dgListing.Rows(iRowIndex).Cells("JournalNo").Tag) = sJournal Then
                                        dgListing.Rows(iRowIndex).Visible = True
                                    Else
                                        dgListing.Rows(iRowIndex).Visible = False
                                    End If
                                End If
                            End If

                        Next

                    End If

                    bExitLoad = False

                End If

                'enable group by and journal filter
                cboListingGrp.Enabled = True
                cboListingJr.Enabled = True
            Else
                'disable group by and journal filter
                If Not bExitLoad Then
                    If dgListing.RowCount > 0 Then
                        For iRowIndex As Integer = 0 To dgListing.RowCount - 1
                            dgListing.Rows(iRowIndex).Visible = True
                        Next
                    End If
                    bExitLoad = False
                End If

                cboListingGrp.Enabled = False
                cboListingGrp.Text = ""
                cboListingJr.Enabled = False
                cboListingJr.Text = ""

            End If

            If Not bIsFormLoad Then
                Me.Cursor = Cursors.Default
                System.Windows.Forms.Application.DoEvents()
                SplashFrom.LoadingCircle1.Active = False
                System.Windows.Forms.Application.DoEvents()
            End If
        Catch ex As Exception
            ' On an error only the cursor is restored; the progress indicator is left as it was.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Leaving a selection tab discards its pending choice. Away from index 1 the journal combo is
    ''' cleared, from index 2 the group combo, and from index 3 the listing filter is reset to
    ''' ShowAll. bIsFormLoad is raised so no progress thread starts, but bExitLoad stays False, so
    ''' the combo reloads and the show-all pass still run.
    ''' </summary>
    Private Sub TabJrReportingGrpSelection_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabJrReportingGrpSelection.SelectedIndexChanged
        If Not TabJrReportingGrpSelection.SelectedIndex = 1 Then
            If Not cboJournalEntry.Text.Trim = "" Then
                bIsFormLoad = True
                cboJournalEntry.Text = ""
                bIsFormLoad = False
            End If
        End If

        If Not TabJrReportingGrpSelection.SelectedIndex = 2 Then
            If Not cboGroup.Text.Trim = "" Then
                bIsFormLoad = True
                cboGroup.Text = ""
                bIsFormLoad = False
            End If
        End If

        If Not TabJrReportingGrpSelection.SelectedIndex = 3 Then
            If Not chkShowAll.Checked Then
                bIsFormLoad = True
                chkShowAll.Checked = True
                bIsFormLoad = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' Pairs every selected reporting group with every selected journal and adds the pairs
    ''' dgListing lacks. For example, groups 5 and 7 with journals J1 and J2 give four pairs; if (5,
    ''' J1) is already listed, three rows are added. Afterwards, rows without tags are removed,
    ''' every Select box is cleared, and the listing tab opens marked Dirty.
    ''' </summary>
    Private Sub btnProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProcess.Click
        If pclsTrxKeyFinancial_JEGroupRpt_Exclude.gf_ValidateBatchProcessUserSecurities Then
            With pclsTrxKeyFinancial_JEGroupRpt_Exclude
                If .gf_Validate(ErrorProvider, cboPeriod) Then
                    'Validate for dgJournal
                    If .gf_Validate(ErrorProvider, dgReportingGrp, dgJournal) Then
                        'put as 1, find the grid where is the suitable row. If no, add new row then put 1
                        Dim dtblListing As New Data.DataTable
                        ps_BuildListingTable(dtblListing)

                        Dim dtblReportingGroup As New Data.DataTable
                        With dtblReportingGroup
                            .Columns.Add("Fin_BI_ReportingCode", GetType(String))
                            .Columns.Add("Group", GetType(String))
                        End With

                        ' Groups are deduplicated through this view sorted on
                        ' Fin_BI_ReportingCode; Find returns -1 when a code is not yet present, so
                        ' a group ticked twice yields one entry.
                        Dim dvView As Data.DataView = dtblReportingGroup.DefaultView
                        dvView.Sort = "Fin_BI_ReportingCode"

                        With dgReportingGrp
                            If .RowCount > 0 Then
                                For iRow As Integer = 0 To .RowCount - 1
                                    If .Rows(iRow).Cells("Select").Value = True Then
                                        ' A code that converts to 0 is skipped, so such a row
                                        ' forms no pairs.
                                        If clsExtended.IsDBNumberNull(.Rows(iRow).Cells("Fin_BI_ReportingCode").Value) <> 0 Then
                                            Dim i As Integer = dvView.Find(clsExtended.IsDBNumberNull(.Rows(iRow).Cells("Fin_BI_ReportingCode").Value))
                                            If i = -1 Then
                                                Dim dr As Data.DataRowView = dvView.AddNew
                                                dr("Fin_BI_ReportingCode") = clsExtended.IsDBNumberNull(.Rows(iRow).Cells("Fin_BI_ReportingCode").Value)
                                                dr("Group") = clsExtended.IsDBStrNull(.Rows(iRow).Cells("Description").Value)
                                                dr.EndEdit()
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End With


                        Dim sFin_BI_ReportingCode As String
                        Dim sGroup As String
                        Dim sFin_JournalCode As String
                        Dim sJournalNo As String
                        Dim sJournalDate As String
                        With dvView.Table
                            If .Rows.Count > 0 Then

                                ' Iterates the underlying table in insertion order; the view's
                                ' sort is used only by Find.
                                For iRow As Integer = 0 To dvView.Table.Rows.Count - 1
                                    sFin_BI_ReportingCode = CStr(clsExtended.IsDBNumberNull(dvView.Table.Rows(iRow).Item("Fin_BI_ReportingCode")))
                                    sGroup = clsExtended.IsDBStrNull(dvView.Table.Rows(iRow).Item("Group"))
                                    If clsExtended.IsDBStrNull(sFin_BI_ReportingCode) = "" Then Exit For
                                    If dgJournal.Rows.Count > 0 Then
                                        For iDGRow As Integer = 0 To dgJournal.Rows.Count - 1
                                            If dgJournal.Rows(iDGRow).Cells("Select").Value = True Then
                                                sFin_JournalCode = clsExtended.IsDBStrNull(dgJournal.Rows(iDGRow).Cells("Fin_JournalCode").Value)
                                                sJournalNo = clsExtended.IsDBStrNull(dgJournal.Rows(iDGRow).Cells("JournalNo").Value)
                                                sJournalDate = clsExtended.IsDBStrNull(dgJournal.Rows(iDGRow).Cells("JournalDate").Value)
                                                ' Journal rows without a code are skipped.
                                                If sFin_JournalCode <> "" Then
                                                    Dim drNewRow As Data.DataRow = dtblListing.NewRow
                                                    drNewRow("Fin_BI_ReportingCode") = sFin_BI_ReportingCode
                                                    drNewRow("Group") = sGroup
                                                    drNewRow("Fin_JournalCode") = sFin_JournalCode
                                                    drNewRow("JournalNo") = sJournalNo
                                                    drNewRow("JournalDate") = sJournalDate
                                                    dtblListing.Rows.Add(drNewRow)
                                                End If
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                        End With

                        With dtblListing
                            If .Rows.Count > 0 Then
                                For iRow As Integer = 0 To .Rows.Count - 1
                                    Dim bIsExist As Boolean = False
                                    If dgListing.Rows.Count > 0 Then
                                        For iGridRow As Integer = 0 To dgListing.Rows.Count - 1
                                            ' Existing pairs are matched on the Tag codes rather
                                            ' than the displayed text, so two groups with the same
                                            ' description but different codes stay distinct.
                                            If .Rows(iRow).Item("Fin_BI_ReportingCode") = clsExtended.IsDBStrNull(dgListing.Rows(iGridRow).Cells("Group").Tag) Then
                                                If .Rows(iRow).Item("Fin_JournalCode") = clsExtended.IsDBStrNull(dgListing.Rows(iGridRow).Cells("JournalNo").Tag) Then
                                                    bIsExist = True
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                    End If
                                    ' Here an existing row is kept unchanged, whereas the
                                    ' single-journal and single-group processes replace a matching
                                    ' row with the new values.
                                    If Not bIsExist Then

                                        Dim iNewRow As Integer
                                        pf_GetRowRowIndex(iNewRow)
                                        With dgListing.Rows(iNewRow)
                                            Dim dr As Data.DataRow = dtblListing.Rows(iRow)
                                            .Cells("Group").Value = dr.Item("Group")
                                            .Cells("Group").Tag = dr.Item("Fin_BI_ReportingCode")
                                            .Cells("JournalNo").Value = dr.Item("JournalNo")
                                            .Cells("JournalDate").Value = dr.Item("JournalDate")
                                            .Cells("JournalNo").Tag = dr.Item("Fin_JournalCode")
                                            .Cells("JournalDate").Tag = dr.Item("Fin_JournalCode")
                                        End With

                                    End If
                                Next
                            End If
                        End With

                        ' Rows with neither tag set are dropped, leaving only coded pairs.
                        ps_RemoveNoDataRow()
                        'remove check 
                        With dgReportingGrp
                            If .Rows.Count > 0 Then
                                For iRow As Integer = 0 To .Rows.Count - 1
                                    .Rows(iRow).Cells("Select").Value = False
                                Next
                            End If
                        End With
                        chkReportingGrpSelectAll.Checked = False

                        With dgJournal
                            If .Rows.Count > 0 Then
                                For iRow As Integer = 0 To .Rows.Count - 1
                                    .Rows(iRow).Cells("Select").Value = False
                                Next
                            End If
                        End With
                        chkJrCheckAll.Checked = False

                        mblnDirty = clsData.Modified.Dirty
                        TabJrReportingGrpSelection.SelectTab("TabpListing")
                    End If
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Pairs the journal in cboJournalEntry with each group ticked in dgJrListing. Each pair first
    ''' removes a matching dgListing row and is then appended, so a re-processed pair moves to the
    ''' end with the combo's current number and date. For example, groups 5 and 7 ticked for J3,
    ''' with (5, J3) already listed, leave two J3 rows at the bottom.
    ''' </summary>
    Private Sub btnJrProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJrProcess.Click
        If pclsTrxKeyFinancial_JEGroupRpt_Exclude.gf_ValidateBatchProcessUserSecurities Then
            With pclsTrxKeyFinancial_JEGroupRpt_Exclude
                If .gf_Validate(ErrorProvider, cboPeriod) Then
                    'Validate for dgJrListing
                    If .gf_Validate(ErrorProvider, cboJournalEntry, dgJrListing, True) Then

                        Dim dtblListing As New Data.DataTable
                        ps_BuildListingTable(dtblListing)
                        With dgJrListing
                            If .Rows.Count > 0 Then
                                For iRow As Integer = 0 To .Rows.Count - 1
                                    With .Rows(iRow)
                                        If .Cells("Select").Value = True Then
                                            Dim drNewRow As Data.DataRow = dtblListing.NewRow
                                            drNewRow("Fin_BI_ReportingCode") = .Cells("Fin_BI_ReportingCode").Value
                                            drNewRow("Group") = .Cells("Description").Value
                                            ' The journal code and date come from the lookup row
                                            ' behind the combo; JournalNo is the combo's displayed
                                            ' text.
                                            drNewRow("Fin_JournalCode") = cboJournalEntry.Text("Fin_JournalCode")
                                            drNewRow("JournalNo") = cboJournalEntry.Text
                                            drNewRow("JournalDate") = cboJournalEntry.Text("JournalDate")
                                            dtblListing.Rows.Add(drNewRow)
                                        End If
                                    End With
                                Next
                            End If
                        End With

                        With dtblListing
                            If .Rows.Count > 0 Then

                                For iRow As Integer = 0 To .Rows.Count - 1
                                    Dim sFin_BI_ReportingCode As String
                                    Dim sFin_JournalCode As String
                                    sFin_BI_ReportingCode = clsExtended.IsDBStrNull(.Rows(iRow).Item("Fin_BI_ReportingCode"))
                                    sFin_JournalCode = clsExtended.IsDBStrNull(.Rows(iRow).Item("Fin_JournalCode"))
                                    ps_RemoveExistingRow(sFin_BI_ReportingCode, sFin_JournalCode)

                                    Dim iNewRow As Integer
                                    pf_GetRowRowIndex(iNewRow)
                                    With dgListing.Rows(iNewRow)
                                        Dim dr As Data.DataRow = dtblListing.Rows(iRow)
                                        .Cells("Group").Value = dr.Item("Group")
                                        .Cells("Group").Tag = dr.Item("Fin_BI_ReportingCode")
                                        .Cells("JournalNo").Value = dr.Item("JournalNo")
                                        .Cells("JournalDate").Value = dr.Item("JournalDate")
                                        .Cells("JournalNo").Tag = dr.Item("Fin_JournalCode")
                                        .Cells("JournalDate").Tag = dr.Item("Fin_JournalCode")

                                    End With
                                Next

                            End If
                        End With

                        ps_RemoveNoDataRow()
                        ' Clearing the combo with bIsFormLoad raised skips the progress thread,
                        ' but gs_cboJournalTextChanged still runs because bExitLoad is False.
                        bIsFormLoad = True
                        cboJournalEntry.Text = ""
                        bIsFormLoad = False
                        mblnDirty = clsData.Modified.Dirty
                        TabJrReportingGrpSelection.SelectTab("TabpListing")
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Mirror of btnJrProcess_Click with the roles swapped: the group in cboGroup is paired with
    ''' each journal ticked in dgGrpListing, replacing any matching listing row. gf_Validate
    ''' receives False as its last argument here, and True in the journal version.
    ''' </summary>
    Private Sub btnGrpProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGrpProcess.Click
        If pclsTrxKeyFinancial_JEGroupRpt_Exclude.gf_ValidateBatchProcessUserSecurities Then
            With pclsTrxKeyFinancial_JEGroupRpt_Exclude
                If .gf_Validate(ErrorProvider, cboPeriod) Then
                    'Validate for dgGrpListing
                    If .gf_Validate(ErrorProvider, cboGroup, dgGrpListing, False) Then

                        Dim dtblListing As New Data.DataTable
                        ps_BuildListingTable(dtblListing)
                        With dgGrpListing
                            If .Rows.Count > 0 Then
                                For iRow As Integer = 0 To .Rows.Count - 1
                                    With .Rows(iRow)
                                        If .Cells("Select").Value = True Then
                                            Dim drNewRow As Data.DataRow = dtblListing.NewRow
                                            drNewRow("Fin_BI_ReportingCode") = cboGroup.Text("Fin_BI_ReportingCode")
                                            drNewRow("Group") = cboGroup.Text
                                            drNewRow("Fin_JournalCode") = .Cells("Fin_JournalCode").Value
                                            drNewRow("JournalNo") = .Cells("JournalNo").Value
                                            drNewRow("JournalDate") = .Cells("JournalDate").Value
                                            dtblListing.Rows.Add(drNewRow)
                                        End If
                                    End With
                                Next
                            End If
                        End With

                        With dtblListing
                            If .Rows.Count > 0 Then

                                For iRow As Integer = 0 To .Rows.Count - 1
                                    Dim sFin_BI_ReportingCode As String
                                    Dim sFin_JournalCode As String
                                    sFin_BI_ReportingCode = clsExtended.IsDBStrNull(.Rows(iRow).Item("Fin_BI_ReportingCode"))
                                    sFin_JournalCode = clsExtended.IsDBStrNull(.Rows(iRow).Item("Fin_JournalCode"))
                                    ps_RemoveExistingRow(sFin_BI_ReportingCode, sFin_JournalCode)

                                    Dim iNewRow As Integer
                                    pf_GetRowRowIndex(iNewRow)
                                    With dgListing.Rows(iNewRow)
                                        Dim dr As Data.DataRow = dtblListing.Rows(iRow)
                                        .Cells("Group").Value = dr.Item("Group")
                                        .Cells("Group").Tag = dr.Item("Fin_BI_ReportingCode")
                                        .Cells("JournalNo").Value = dr.Item("JournalNo")
                                        .Cells("JournalDate").Value = dr.Item("JournalDate")
                                        .Cells("JournalNo").Tag = dr.Item("Fin_JournalCode")
                                        .Cells("JournalDate").Tag = dr.Item("Fin_JournalCode")
                                    End With
                                Next
                            End If
                        End With
                        ps_RemoveNoDataRow()
                        bIsFormLoad = True
                        cboGroup.Text = ""
                        bIsFormLoad = False
                        mblnDirty = clsData.Modified.Dirty
                        TabJrReportingGrpSelection.SelectTab("TabpListing")
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Replaces the caller's table with a new "Listing" table of five string columns, the shape all
    ''' three process buttons fill. ByRef makes the replacement reach the caller, so the table the
    ''' caller created is discarded.
    ''' </summary>
    Private Sub ps_BuildListingTable(ByRef dtblListing As Data.DataTable)
        dtblListing = New Data.DataTable("Listing")
        With dtblListing
            .Columns.Add("Fin_BI_ReportingCode", GetType(String))
            .Columns.Add("Group", GetType(String))
            .Columns.Add("Fin_JournalCode", GetType(String))
            .Columns.Add("JournalNo", GetType(String))
            .Columns.Add("JournalDate", GetType(String))
        End With
    End Sub

    ''' <summary>
    ''' Appends a row to dgListing and returns its index through iRowIndex, after first selecting
    ''' cell (0,0). If dgListing has no rows, Rows(0) throws, the error is swallowed, and iRowIndex
    ''' keeps the value it came in with.
    ''' </summary>
    Private Function pf_GetRowRowIndex(ByRef iRowIndex As Integer) As Boolean
        Try
            With dgListing
                .Rows(0).Cells(0).Selected = True
                .Rows.Add()
                ' The added row sits just above the new-entry row: a grid of 3 rows becomes 4, and
                ' the index is 2.
                iRowIndex = .Rows.Count - 2
            End With
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Removes the bottom-most dgListing row whose two tags match both codes, searching upward from
    ''' just above the new-entry row. Only one row is removed even when duplicates exist. Errors are
    ''' swallowed.
    ''' </summary>
    Private Sub ps_RemoveExistingRow(ByRef sFin_BI_ReportingCode As String, ByRef sFin_JournalCode As String)
        Try
            If dgListing.Rows.Count > 0 Then
                If dgListing.Rows.Count - 2 >= 0 Then
                    For iRow As Integer = dgListing.Rows.Count - 2 To 0 Step -1
                        If clsExtended.IsDBStrNull(dgListing.Rows(iRow).Cells("Group").Tag) = sFin_BI_ReportingCode And _
                        clsExtended.IsDBStrNull(dgListing.Rows(iRow).Cells("JournalNo").Tag) = sFin_JournalCode Then
                            dgListing.Rows.RemoveAt(iRow)
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Removes every dgListing row whose Group and JournalNo tags are both empty. Walking bottom-up
    ''' keeps the remaining indexes valid: with empty rows at 1 and 3 of 5, row 3 goes first and
    ''' index 1 still refers to the same row.
    ''' </summary>
    Private Sub ps_RemoveNoDataRow()
        With dgListing
            If .Rows.Count > 0 Then
                If .Rows.Count - 2 >= 0 Then
                    For iRow As Integer = .Rows.Count - 2 To 0 Step -1
                        If clsExtended.IsDBStrNull(dgListing.Rows(iRow).Cells("Group").Tag) = "" And _
                        clsExtended.IsDBStrNull(dgListing.Rows(iRow).Cells("JournalNo").Tag) = "" Then
                            dgListing.Rows.RemoveAt(iRow)
                        End If
                    Next
                End If

            End If
        End With
    End Sub

    ''' <summary>
    ''' Acts on whichever menu item is highlighted: item 0 deletes the current row, and item 1
    ''' deletes every visible row except the new-entry row, working bottom-up. Rows hidden by the
    ''' listing filter survive Delete All, so with a group filter set only that group's rows are
    ''' removed. Each action runs only if dgListing_MouseClick enabled its item.
    ''' </summary>
    Private Sub GridOption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridOption.Click
        Try
            Dim menustrip As ContextMenuStrip = DirectCast(sender, ContextMenuStrip)
            Dim iCountR As Integer = 0
            Dim iCountC As Integer = 0
            Dim i As Integer

            For i = 0 To menustrip.Items.Count - 1

                If menustrip.Items.Item(i).Selected Then
                    With dgListing
                        Select Case i
                            Case 0  ' row delete
                                If ToolDeleteRow.Enabled Then
                                    Try
                                        ' Removing the new-entry row, or a missing current row,
                                        ' throws; the empty Catch ignores it.
                                        .Rows.RemoveAt(.CurrentRow.Index)
                                    Catch : End Try
                                    Me.Refresh()
                                End If
                            Case 1
                                If ToolDeleteAll.Enabled Then
                                    Try
                                        For iCountR = dgListing.Rows.Count - 2 To 0 Step -1
                                            If dgListing.Rows(iCountR).Visible Then
                                                dgListing.Rows.RemoveAt(dgListing.Rows(iCountR).Index)
                                            End If
                                        Next
                                        Me.Refresh()

                                    Catch
                                        ' After an error partway through, the pass is repeated
                                        ' once from the new bottom, removing visible rows the
                                        ' first pass left.
                                        Me.Refresh()
                                        For iCountC = dgListing.Rows.Count - 2 To 0 Step -1
                                            If dgListing.Rows(iCountC).Visible Then
                                                dgListing.Rows.RemoveAt(dgListing.Rows(iCountC).Index)
                                            End If
                                        Next

                                        Me.Refresh()
                                    End Try

                                    Me.Refresh()
                                    GridOption.Close()
                                    Me.Refresh()
                                End If

                        End Select
                    End With
                End If
            Next
        Catch
            ' Any other error just closes the menu and repaints.
            GridOption.Close()
            Me.Refresh()
        End Try
    End Sub

End Class
