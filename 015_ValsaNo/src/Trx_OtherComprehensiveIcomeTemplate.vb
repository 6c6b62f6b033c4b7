' Maintains other-comprehensive-income journal templates, with a summary grid listing saved
' templates and a details tab that edits one at a time. Double-clicking a summary row or
' navigating puts that row's key in sFinJournalTemplateCode, and RetrieveFormData fills the
' controls through the template object and then recomputes the totals through
' pclsOthersComprehensiveIncome. Edits set mblnDirty. Every save path runs security, then the
' detail-grid validation, then the code/description validation, and only then gf_SaveRecord. An
' empty sFinJournalTemplateCode marks a new record, and iCurRow tracks the summary row on display.
' When blnUseRecuring is True the form acts as a picker: a double-click only records the chosen
' code and hides the form.
Imports DrateTix
Imports FMergeBusiness
Imports MelbeTor
Imports RalviRel
Imports System
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Data.OleDb

Public Class Trx_OtherComprehensiveIcomeTemplate

    ''' <summary>
    ''' The template object handles setup, clearing, retrieval, saving, deletion and the
    ''' code/description validation. The second object handles grid lookups, category checks, totals
    ''' and validation of the detail grid. The journal-entry object is used only to reconfigure the
    ''' entity lookup when the group box is toggled.
    ''' </summary>
    Private pclsOthersComprehensiveIncomeTemp As clsOtherComprehensiveIcomeTemplate = New clsOtherComprehensiveIcomeTemplate
    Private pclsOthersComprehensiveIncome As clsOthersComprehensiveIncome = New clsOthersComprehensiveIncome
    Private pclsJournalEntry As clsJournalEntry = New clsJournalEntry

    ''' <summary>
    ''' Set to Yes by edits to the entity, investing company, remarks and detail cells. Set to No
    ''' after a load, save or clear. gf_CloseForm and gf_NavigateRecord receive it to decide whether
    ''' to ask about unsaved changes.
    ''' </summary>
    Public mblnDirty As clsData.Modified
    ''' <summary>
    ''' Becomes 1 once a record has been retrieved and returns to 0 after a delete or a reset. It is
    ''' passed to gf_DeleteInfo when the user deletes.
    ''' </summary>
    Public intDeleteDirty As Integer
    ''' <summary>
    ''' Index in the summary grid of the record on display. NavigateUp and NavigateDown move it by
    ''' one, but only after the neighbouring record has loaded successfully.
    ''' </summary>
    Public iCurRow As Integer
    ''' <summary>
    ''' Set to 1 while closing is under way so that tabpDetails_Leave exits before showing its own
    ''' save prompt. The close toolbar handler sets it back to 0.
    ''' </summary>
    Public intClickTime As Integer
    Dim ErrorProvider As New ErrorProvider

    ''' <summary>
    ''' Key of the record being edited; empty means a new record. Validators receive the integer 0
    ''' in place of an empty key.
    ''' </summary>
    Public sFinJournalTemplateCode As String

    ''' <summary>
    ''' When True, a double-click in the summary only stores the selected code in
    ''' sUseRecuringFinTemplateCode and hides the form, so the caller can read that code.
    ''' </summary>
    Public blnUseRecuring As Boolean = False
    Public sUseRecuringFinTemplateCode As String

    ''' <summary>
    ''' Marks the form as closing so later tab-leave handling skips its prompt, and drops any code
    ''' picked in picker mode.
    ''' </summary>
    Private Sub Trx_OthersComprehensiveIcomeTemp_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        intClickTime = 1
        sUseRecuringFinTemplateCode = ""
    End Sub

    Private Sub Trx_OtherComprehensiveIcomeTemplate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            With pclsOthersComprehensiveIncomeTemp
                ' Configures the controls through the template object before ClearForm resets the
                ' form-level state. The table name is passed as the key for the length settings.
                .gf_SetMaxlength(Me, "Trx_Journal_Template_Main", Nothing)
                .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.cboPercentageOfShareholding, Me.txtCode, Me.txtDescription, Me.chkIsGroup)
            End With
            ' Column 10 of the detail grid is hidden from the user.
            dgvDetails.Columns(10).Visible = False
            ClearForm()
            txtCode.Focus()
            mblnDirty = clsData.Modified.No
            ' The detail grid stays disabled until an entity is typed or picked;
            ' cboEntity_TextChanged is what enables it.
            dgvDetails.Enabled = False

            ' Checks permission to view "OCITrans" for the current user group, and closes the form
            ' straight after loading when that is denied. Any exception in this handler is
            ' swallowed, so the form stays open in whatever state it reached.
            Dim blnReturnStatus As Boolean = clsData.gf_ValidateAllowViewForm("OCITrans", clsData.UserGroupId, False)
            If blnReturnStatus Then
                Exit Sub
            Else
                Me.Close()
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The entity lookup's columns depend on the group box. In group mode only Description shows,
    ''' headed "Group". Otherwise SubGroup_Code is hidden as well and Description is headed
    ''' "Entity".
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        If chkIsGroup.Checked = True Then
            cboGroupDetailDataBinding(cboEntity)
        Else
            cboEntityDetailDataBinding(cboEntity)
        End If
    End Sub

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs) Handles cboInvestingCo.DataCompleteBinding
        cboGroupDetailDataBinding(cboInvestingCo)
    End Sub

    Private Sub cboPercentageOfShareholding_DataCompleteBinding(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs) Handles cboPercentageOfShareholding.DataCompleteBinding
        cboPercentageOfShareholdingDetailDataBinding(cboPercentageOfShareholding)
    End Sub


    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvestingCo.TextChanged
        mblnDirty = clsData.Modified.Yes
    End Sub

    ''' <summary>
    ''' Any change to the entity marks the form dirty. A non-blank entity enables the detail grid;
    ''' this handler never disables it again. The shareholding percentage is blanked and re-enabled
    ''' because cboEntity_Validated rebuilds that lookup from the entity.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        mblnDirty = clsData.Modified.Yes

        If Me.cboEntity.Text.Trim = "" Then
        Else
            dgvDetails.Enabled = True
        End If
        Me.cboPercentageOfShareholding.Text = ""
        cboPercentageOfShareholding.Enabled = True
    End Sub

    ''' <summary>
    ''' Once the entity passes validation, the percentage-of-shareholding lookup is reinitialised
    ''' with the entity combo as its source.
    ''' </summary>
    Private Sub cboEntity_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.Validated

        With pclsOthersComprehensiveIncome
            .gf_IntializeForm(Me.cboPercentageOfShareholding, Me.cboEntity, Nothing, Nothing, Nothing, Nothing)
        End With
    End Sub

    ''' <summary>
    ''' The named columns must exist in the lookup grid. A missing name yields Nothing from the
    ''' column indexer, and with no Try here that raises a NullReferenceException.
    ''' </summary>
    Private Sub cboEntityDetailDataBinding(ByRef cboLookup As FMerge_LookUp)
        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("Description").HeaderText = "Entity"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboGroupDetailDataBinding(ByRef cboLookup As FMerge_LookUp)
        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' The percentage lookup hides its row number and entity code, so the user sees only the
    ''' percentage value.
    ''' </summary>
    Private Sub cboPercentageOfShareholdingDetailDataBinding(ByRef cboLookup As FMerge_LookUp)
        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("RowNo").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Percentage").HeaderText = "% of Shareholding"
            .Columns("Percentage").Width = 105
        End With
    End Sub


    ''' <summary>
    ''' Before a cell goes into edit mode, the lookup for the first selected cell's column and row
    ''' is set up using the current entity. With no cell selected, the edit is cancelled. An
    ''' exception only shows a message box and does not cancel the edit.
    ''' </summary>
    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        Try
            With dgvDetails
                If .SelectedCells.Count > 0 Then
                    pclsOthersComprehensiveIncome.gf_DatagridLookupColumn(dgvDetails, .SelectedCells(0).ColumnIndex, e.RowIndex, cboEntity)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after every edit and, through CellLeave, whenever a cell is left. It clears the cell's
    ''' error text, normalises numeric cells, runs the category checks and recomputes all seven
    ''' totals.
    ''' </summary>
    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        With dgvDetails
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""

                If e.RowIndex > -1 Then

                    ' Columns 3, 5 and 7 are redisplayed with two decimals and group separators.
                    ' Under an en-US culture, an entry of 1234.5 becomes "1,234.50".
                    If e.ColumnIndex = 3 Or e.ColumnIndex = 5 Or e.ColumnIndex = 7 Then
                        Dim celNumberNull As Double
                        With dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex)
                            celNumberNull = clsExtended.IsDBNumberNull(dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                            .Value = celNumberNull.ToString("N2")
                        End With
                    End If

                    ' Column 9 is redisplayed as a whole number. N0 rounds, so under an en-US
                    ' culture 1234.6 shows as "1,235".
                    If e.ColumnIndex = 9 Then
                        Dim celNumberNull As Double
                        With dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex)
                            celNumberNull = clsExtended.IsDBNumberNull(dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                            .Value = celNumberNull.ToString("N0")
                        End With
                    End If


                End If

                ' The category check for column 0 runs only when IsDBNumberNothing of that cell's
                ' Tag is nonzero; a zero Tag skips it.
                If e.ColumnIndex = 0 Then
                    If clsExtended.IsDBNumberNothing(.Item(0, e.RowIndex).Tag) = 0 Then
                    Else
                        pclsOthersComprehensiveIncome.gf_OCICategoryChk(dgvDetails, e.ColumnIndex, e.RowIndex, "")
                    End If
                End If

                ' Column 1 gets the same Tag test, and its category check is told the cell is a
                ' "SubCategory".
                If e.ColumnIndex = 1 Then
                    If clsExtended.IsDBNumberNothing(.Item(1, e.RowIndex).Tag) = 0 Then
                    Else
                        pclsOthersComprehensiveIncome.gf_OCICategoryChk(dgvDetails, e.ColumnIndex, e.RowIndex, "SubCategory")
                    End If
                End If

                ' Totals are recomputed on every pass, whichever column changed, so the total text
                ' boxes always follow the grid.
                pclsOthersComprehensiveIncome.gf_TotalAmount(dgvDetails, Me.txtTotalForex, Me.txtTotalLocal, Me.txtTotalLocalTax, Me.txtTotalForexTax, Me.txtTotalLocalSubGroupMI, Me.txtTotalForexSubGroupMI, Me.txtTotalMI)

            End If

        End With

    End Sub

    ''' <summary>
    ''' Leaving a cell runs the same formatting and totals as ending an edit, so totals stay current
    ''' even when a cell is left without editing. e carries the cell being left, and the category
    ''' check runs for that cell.
    ''' </summary>
    Private Sub dgvDetails_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellLeave
        dgvDetails_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Assigning a formatted value in CellEndEdit also raises this event. Simply leaving a numeric
    ''' cell whose text gets reformatted can therefore mark the form dirty.
    ''' </summary>
    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        mblnDirty = clsData.Modified.Yes
    End Sub

    ''' <summary>
    ''' Starts a new record. gf_ClearForm resets the controls, ClearForm empties the key so the next
    ''' save creates a record, and gf_IntializeForm reloads the lookups and grids.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        With pclsOthersComprehensiveIncomeTemp

            .gf_ClearForm(Me)
            ClearForm()
            .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.cboPercentageOfShareholding, Me.txtCode, Me.txtDescription, Me.chkIsGroup)
        End With

        txtCode.Focus()
        mblnDirty = clsData.Modified.No
        tabInfomation.SelectTab("tabpDetails")
    End Sub

    ''' <summary>
    ''' Loads the summary row under the cursor, taking its key from column 0. An empty summary grid
    ''' is ignored.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick

        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If

        ' Recorded before loading so that Up and Down navigate from this row.
        iCurRow = dgvSummary.dgvData.CurrentRow.Index

        ClearForm()

        sFinJournalTemplateCode = CStr(dgvSummary.dgvData.CurrentRow.Cells(0).Value)
        ' In picker mode the form is hidden rather than closed, which keeps the chosen code
        ' readable; FormClosed would clear it.
        If blnUseRecuring = True Then
            sUseRecuringFinTemplateCode = sFinJournalTemplateCode

            Me.Hide()

        Else
            If RetrieveFormData() Then
                tabInfomation.SelectTab("tabpDetails")
                txtCode.Focus()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Resets the state that gf_ClearForm does not handle: the key, all seven totals set to 0, the
    ''' disabled detail grid and shareholding combo, and the group box. Unchecking a box that was
    ''' checked raises chkIsGroup_CheckedChanged, which also blanks the entity and investing
    ''' company.
    ''' </summary>
    Private Sub ClearForm()
        sFinJournalTemplateCode = ""

        txtTotalForex.Text = 0
        txtTotalLocal.Text = 0
        txtTotalLocalTax.Text = 0
        txtTotalForexTax.Text = 0
        txtTotalLocalSubGroupMI.Text = 0
        txtTotalForexSubGroupMI.Text = 0
        txtTotalMI.Text = 0

        dgvDetails.Enabled = False

        chkIsGroup.Checked = False
        cboPercentageOfShareholding.Enabled = False

    End Sub

    ''' <summary>
    ''' gf_CloseForm decides the outcome. Yes saves and closes through the save-and-close handler.
    ''' No discards by clearing the dirty flag before the form closes. Any other answer leaves the
    ''' form as it is.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        intClickTime = 1
        Dim dlgClose As DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = DialogResult.No Then
            mblnDirty = clsData.Modified.No
        End If
        intClickTime = 0
    End Sub

    ''' <summary>
    ''' Saves and closes. The two validations run in a fixed order and either one stops the save.
    ''' This handler has no Try, so an exception during the save reaches the caller with the wait
    ''' cursor still showing.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        Dim th As System.Threading.Thread

        With pclsOthersComprehensiveIncomeTemp

            If .gf_ValidateUserSecurities(True) = False Then
                Exit Sub
            End If

            ' IIf turns an empty key into the integer 0 for a new record and passes the code
            ' string otherwise. The detail grid, totals, entity, investing company, shareholding
            ' and group settings are checked here, with errors shown through ErrorProvider.
            If pclsOthersComprehensiveIncome.gf_Validate(Me.dgvDetails, Me.txtTotalForex, Me.txtTotalLocal, Me.txtTotalMI, Me.cboEntity, Me.cboInvestingCo, ErrorProvider, Nothing, Nothing, Me.cboPercentageOfShareholding, Me.chkIsGroup, Nothing, True, IIf(sFinJournalTemplateCode = "", 0, sFinJournalTemplateCode), "") = False Then
                Exit Sub
            Else
                If .gf_Validate(Me.ErrorProvider, Me.txtCode, Me.txtDescription, IIf(sFinJournalTemplateCode = "", 0, sFinJournalTemplateCode)) = False Then
                    Exit Sub
                Else
                    'process save here
                    Me.Cursor = Cursors.WaitCursor
                    th = Nothing
                    ' A background thread runs BackgroundProcessBar while gf_SaveRecord runs on
                    ' the UI thread. As a background thread it cannot keep the process alive.
                    ' Afterwards the spinner is switched off, and DoEvents lets the UI repaint.
                    th = New Threading.Thread(New Threading.ThreadStart(AddressOf BackgroundProcessBar))
                    th.Priority = Threading.ThreadPriority.Highest
                    th.IsBackground = True
                    th.Start()

                    If .gf_SaveRecord(sFinJournalTemplateCode, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.txtDescription, Me.txtRemarks, Me.txtCode, Me.txtAggregate, Me.cboPercentageOfShareholding, Me.chkIsGroup, Me.Name) = True Then
                        mblnDirty = clsData.Modified.No
                        dgvDetails.Enabled = False
                        Me.Close()
                    Else

                    End If

                    Me.Cursor = Cursors.Default
                    Application.DoEvents()
                    SplashFrom.LoadingCircle1.Active = False
                    Application.DoEvents()

                End If
            End If

        End With
    End Sub

    ''' <summary>
    ''' Same validation and save sequence as save-and-close, but a successful save resets the form
    ''' for the next entry, with focus on the investing company. On an exception the cursor and
    ''' spinner are restored before the error handler runs.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Dim th As System.Threading.Thread

        Try
            With pclsOthersComprehensiveIncomeTemp
                If .gf_ValidateUserSecurities(True) = False Then
                    Exit Sub
                End If

                If pclsOthersComprehensiveIncome.gf_Validate(Me.dgvDetails, Me.txtTotalForex, Me.txtTotalLocal, Me.txtTotalMI, Me.cboEntity, Me.cboInvestingCo, ErrorProvider, Nothing, Nothing, Me.cboPercentageOfShareholding, Me.chkIsGroup, Nothing, True, IIf(sFinJournalTemplateCode = "", 0, sFinJournalTemplateCode), "") = False Then
                    Exit Sub
                Else
                    If .gf_Validate(Me.ErrorProvider, Me.txtCode, Me.txtDescription, IIf(sFinJournalTemplateCode = "", 0, sFinJournalTemplateCode)) = False Then
                        Exit Sub
                    Else
                        'process save here
                        Me.Cursor = Cursors.WaitCursor
                        th = Nothing
                        th = New Threading.Thread(New Threading.ThreadStart(AddressOf BackgroundProcessBar))
                        th.Priority = Threading.ThreadPriority.Highest
                        th.IsBackground = True
                        th.Start()
                        If .gf_SaveRecord(sFinJournalTemplateCode, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.txtDescription, Me.txtRemarks, Me.txtCode, Me.txtAggregate, Me.cboPercentageOfShareholding, Me.chkIsGroup, Me.Name) = True Then

                            .gf_ClearForm(Me)
                            ClearForm()
                            .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.cboPercentageOfShareholding, Me.txtCode, Me.txtDescription, Me.chkIsGroup)

                            cboInvestingCo.Focus()

                            mblnDirty = clsData.Modified.No

                            tabInfomation.SelectTab("tabpDetails")
                        Else

                        End If

                        Me.Cursor = Cursors.Default
                        Application.DoEvents()
                        SplashFrom.LoadingCircle1.Active = False
                        Application.DoEvents()
                    End If
                End If
            End With
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the loaded template after a security check and confirmation from gf_DeleteInfo.
    ''' Errors from gf_ClearForm are ignored so the reset still completes. Here the form is
    ''' reinitialised before ClearForm, the reverse of the other reset paths.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsOthersComprehensiveIncomeTemp
            If .gf_ValidateUserSecurities(False) = False Then
                Exit Sub
            End If

            If clsData.gf_DeleteInfo(intDeleteDirty, False) = DialogResult.Yes Then
                If .gf_DeleteRecord(sFinJournalTemplateCode, True, Me.Name) Then
                    Try
                        .gf_ClearForm(Me)
                    Catch ex As Exception
                    End Try
                    .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.cboPercentageOfShareholding, Me.txtCode, Me.txtDescription, Me.chkIsGroup)
                    ClearForm()
                    tabInfomation.SelectTab("tabpDetails")
                    intDeleteDirty = 0
                    mblnDirty = clsData.Modified.No
                    txtCode.Focus()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' When gf_NavigateRecord answers Yes, the current record is validated and saved before moving
    ''' up. Any other answer moves without saving. A failed validation or save leaves the current
    ''' record on screen.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsOthersComprehensiveIncomeTemp

            'check security
            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = False Then
                    Exit Sub
                End If

                If pclsOthersComprehensiveIncome.gf_Validate(Me.dgvDetails, Me.txtTotalForex, Me.txtTotalLocal, Me.txtTotalMI, Me.cboEntity, Me.cboInvestingCo, ErrorProvider, Nothing, Nothing, Me.cboPercentageOfShareholding, Me.chkIsGroup, Nothing, True, IIf(sFinJournalTemplateCode = "", 0, sFinJournalTemplateCode), "") = False Then
                    Exit Sub
                ' If the code/description validation fails, nothing happens: no save and no
                ' navigation.
                ElseIf .gf_Validate(Me.ErrorProvider, Me.txtCode, Me.txtDescription, IIf(sFinJournalTemplateCode = "", 0, sFinJournalTemplateCode)) = True Then

                    If .gf_SaveRecord(sFinJournalTemplateCode, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.txtDescription, Me.txtRemarks, Me.txtCode, Me.txtAggregate, Me.cboPercentageOfShareholding, Me.chkIsGroup, Me.Name) = True Then
                        .gf_ClearForm(Me)
                        ClearForm()
                        .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.cboPercentageOfShareholding, Me.txtCode, Me.txtDescription, Me.chkIsGroup)

                        cboInvestingCo.Focus()
                        tabInfomation.SelectTab("tabpDetails")
                        NavigateUp()
                    End If

                End If
            Else
                NavigateUp()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Mirror of the Up handler, moving to the next summary row instead.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsOthersComprehensiveIncomeTemp

            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = False Then
                    Exit Sub
                End If

                If pclsOthersComprehensiveIncome.gf_Validate(Me.dgvDetails, Me.txtTotalForex, Me.txtTotalLocal, Me.txtTotalMI, Me.cboEntity, Me.cboInvestingCo, ErrorProvider, Nothing, Nothing, Me.cboPercentageOfShareholding, Me.chkIsGroup, Nothing, True, IIf(sFinJournalTemplateCode = "", 0, sFinJournalTemplateCode), "") = False Then
                    Exit Sub
                ElseIf .gf_Validate(Me.ErrorProvider, Me.txtCode, Me.txtDescription, IIf(sFinJournalTemplateCode = "", 0, sFinJournalTemplateCode)) = True Then

                    If .gf_SaveRecord(sFinJournalTemplateCode, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.txtDescription, Me.txtRemarks, Me.txtCode, Me.txtAggregate, Me.cboPercentageOfShareholding, Me.chkIsGroup, Me.Name) = True Then
                        .gf_ClearForm(Me)
                        ClearForm()
                        .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.cboPercentageOfShareholding, Me.txtCode, Me.txtDescription, Me.chkIsGroup)

                        cboInvestingCo.Focus()
                        tabInfomation.SelectTab("tabpDetails")
                        NavigateDown()
                    End If

                End If
            Else
                NavigateDown()
            End If
        End With
    End Sub


    ''' <summary>
    ''' Loads the previous summary row's template. The old key is kept so a failed retrieve can
    ''' restore it. For example, with iCurRow = 3, row 2's code is loaded and iCurRow becomes 2 only
    ''' on success. At row 0 nothing happens.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            If iCurRow > 0 Then
                Dim sPrevCode As String = sFinJournalTemplateCode
                sFinJournalTemplateCode = CStr(dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value)
                If RetrieveFormData() = False Then
                    sFinJournalTemplateCode = sPrevCode
                    Exit Sub
                End If
                'dirty
                mblnDirty = clsData.Modified.No
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Moves to the next row only while one exists. With 5 summary rows, iCurRow = 4 fails the test
    ''' 4 &lt; 4, so nothing happens.
    ''' </summary>
    Private Sub NavigateDown()
        Try
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                Dim sPrevCode As String = sFinJournalTemplateCode
                sFinJournalTemplateCode = CStr(dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value)
                If RetrieveFormData() = False Then
                    sFinJournalTemplateCode = sPrevCode
                    Exit Sub
                End If
                'dirty
                mblnDirty = clsData.Modified.No
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Selecting the summary tab (index 0) discards the details without asking and resets
    ''' everything. Any other tab only focuses the code and clears the dirty flag.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        If tabInfomation.SelectedIndex = 0 Then
            'clear all first
            With pclsOthersComprehensiveIncomeTemp
                .gf_ClearForm(Me)
                ClearForm()
                .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.cboPercentageOfShareholding, Me.txtCode, Me.txtDescription, Me.chkIsGroup)
            End With

            ErrorProvider.Clear()

            mblnDirty = clsData.Modified.No
            intDeleteDirty = 0
        Else
            txtCode.Focus()
            mblnDirty = clsData.Modified.No
        End If
    End Sub

    ''' <summary>
    ''' Leaving the details tab offers to save, but only when the tab control itself has focus, as
    ''' when the user clicks another tab. It is skipped entirely while the form is closing.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' This local, of the template type, hides the field of the same name inside this method
        ' only. It is pointed at pclsOthersComprehensiveIncomeTemp for the reset and set to
        ' Nothing afterwards, leaving both fields unchanged.
        Dim pclsOthersComprehensiveIncome As clsOtherComprehensiveIcomeTemplate
        ErrorProvider.Clear()

        If intClickTime = 1 Then
            Exit Sub
        End If

        If tabInfomation.Focused = True Then
            pclsOthersComprehensiveIncome = pclsOthersComprehensiveIncomeTemp

            'check dirty
            If clsData.gf_CloseForm(mblnDirty) = DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                'clear all first
                With pclsOthersComprehensiveIncome
                    .gf_ClearForm(Me)
                    ClearForm()
                    .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.cboPercentageOfShareholding, Me.txtCode, Me.txtDescription, Me.chkIsGroup)
                End With

                mblnDirty = clsData.Modified.No
                intDeleteDirty = 0
            End If
            pclsOthersComprehensiveIncome = Nothing
        Else

        End If
    End Sub


    ''' <summary>
    ''' Returns True only after gf_RetrieveRecord has filled the controls and the totals have been
    ''' recomputed from the loaded grid. Success sets intDeleteDirty so a delete can be confirmed.
    ''' Any exception is reported as False, leaving the callers' key restore or no-op to handle it.
    ''' </summary>
    Private Function RetrieveFormData() As Boolean
        Try
            With pclsOthersComprehensiveIncomeTemp
                If .gf_RetrieveRecord(sFinJournalTemplateCode, Me.dgvSummary, Me.dgvDetails, Me.cboPercentageOfShareholding, Me.cboEntity, Me.cboInvestingCo, Me.txtRemarks, Me.txtCode, Me.txtDescription, Me.txtAggregate, Me.chkIsGroup) = True Then
                    pclsOthersComprehensiveIncome.gf_TotalAmount(dgvDetails, Me.txtTotalForex, Me.txtTotalLocal, Me.txtTotalLocalTax, Me.txtTotalForexTax, Me.txtTotalLocalSubGroupMI, Me.txtTotalForexSubGroupMI, Me.txtTotalMI)

                    intDeleteDirty = 1
                    mblnDirty = clsData.Modified.No
                    tabInfomation.SelectTab("tabpDetails")
                    RetrieveFormData = True
                Else
                    RetrieveFormData = False
                End If
            End With
        Catch ex As Exception
            RetrieveFormData = False
        End Try
    End Function


    ''' <summary>
    ''' Editing the remarks marks the form dirty and clears any validation markers still showing.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRemarks.TextChanged
        'dirty
        mblnDirty = clsData.Modified.Yes
        ErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Switching between group and entity mode blanks both company combos. Where they held text,
    ''' this raises their TextChanged handlers, which mark the form dirty and clear the shareholding
    ''' percentage. The entity lookup is then reconfigured for the new mode and its label renamed.
    ''' </summary>
    Private Sub chkIsGroup_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIsGroup.CheckedChanged
        cboEntity.Text = ""
        cboInvestingCo.Text = ""
        pclsJournalEntry.gf_IntializeForm(chkIsGroup, cboEntity)

        If chkIsGroup.Checked = True Then
            lblEntity.Text = "Group"
        Else
            lblEntity.Text = "Entity"
        End If
    End Sub

End Class
