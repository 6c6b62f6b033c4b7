' Provides a data-entry form for a record made of header fields and a detail grid. The header
' holds an entity or group, an investing company, a period, a shareholding percentage and a
' currency rate. The detail grid takes amounts in columns 3, 5 and 7 and fills columns 4, 6 and 8
' with each amount times txtCurRate; column 9 takes a percentage share when column 10 is clicked.
' Loading, validation, saving, deleting and totals go through pclsOthersComprehensiveIncome, keyed
' by sFinCode, with iCurRow tracking the summary row in use. Handlers share mblnDirty,
' DeleteDirty, iClickTime and sOCIType, and each reset must clear both the business object and the
' form, then mark the form clean last. Wizard callers fill the form through gf_LoadWizardResult
' and save it through gf_LoadWizardResultBatch.
Imports FMergeBusiness
Imports DrateTix
Public Class Trx_OthersComprehensiveIcome
    Inherits bsForm

    ''' <summary>
    ''' Business object behind almost every step here: form setup, lookups, validation, record load,
    ''' save, delete and the column totals.
    ''' </summary>
    Private pclsOthersComprehensiveIncome As New clsOthersComprehensiveIncome
    Private pclsWAcquisitionGoodwill As New clsWAcquisitionGoodwill
    ''' <summary>
    ''' Used only when the group check box changes, to rebuild cboEntity's lookup for either groups
    ''' or entities.
    ''' </summary>
    Private pclsJournalEntry As New clsJournalEntry

    ''' <summary>
    ''' Index in dgvSummary of the loaded record. It is set by a double click and moved by
    ''' NavigateUp/NavigateDown only after a retrieve succeeds. ClearForm does not reset it, so
    ''' navigation after a save still starts from the old position.
    ''' </summary>
    Public iCurRow As Integer
    ''' <summary>
    ''' Code of the loaded record. ClearForm sets it to "", which the validate calls turn into 0
    ''' through IIf(sFinCode = "", 0, sFinCode).
    ''' </summary>
    Public sFinCode As String
    ''' <summary>
    ''' Set to 1 when a record is opened from the summary and back to 0 after a clear or delete;
    ''' handed to clsData.gf_DeleteTrans before any delete.
    ''' </summary>
    Public DeleteDirty As Integer
    ''' <summary>
    ''' Set to Yes by the change handlers and to No after a load, save or reset. It is read by
    ''' gf_CloseForm and gf_NavigateRecord to decide whether to offer a save.
    ''' </summary>
    Public mblnDirty As clsData.Modified

    ''' <summary>
    ''' Set to 1 while the form is closing, so tabpDetails_Leave does not raise its own save prompt
    ''' during close.
    ''' </summary>
    Private iClickTime As Integer
    Private ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Type value passed to initialise, load and save. ClearForm puts it back to "OCI", and the
    ''' wizard entry point sets it again after each reset.
    ''' </summary>
    Private sOCIType As String = "OCI"

#Region "  Form EventHandler "

    Private Sub Trx_OthersComprehensiveIcome_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' From here on, Leave events raised while the form is torn down exit at the iClickTime
        ' check.
        iClickTime = 1
    End Sub

    ''' <summary>
    ''' Sets up the form, resets it, and closes it again when the current user group may not view
    ''' the "OCITrans" form.
    ''' </summary>
    Private Sub Trx_OthersComprehensiveIcome_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim bln_dState As Boolean
        Try
            With pclsOthersComprehensiveIncome
                .gf_SetMaxlength(Me, "Trx_OtherIncome_Main", Nothing)
                .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, cboPeriod, lblPeriod, txtOCINo, chkIsGroup, sOCIType)
            End With

            ClearForm()

            ' Marked clean after ClearForm, because clearing changes texts and the group check
            ' box. That fires handlers that set the flag to Yes.
            mblnDirty = clsData.Modified.No
            ' The grid stays locked until cboEntity_TextChanged sees a non-blank entity.
            dgvDetails.Enabled = False

            bln_dState = clsData.gf_ValidateAllowViewForm("OCITrans", clsData.UserGroupId, False)
            If bln_dState = False Then Me.Close()
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "  Form Process "

    ''' <summary>
    ''' Lookup layout follows the group flag. The entity layout also hides SubGroup_Code, while the
    ''' group layout hides only the main code.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        If chkIsGroup.Checked Then
            cboGroupDetailDataBinding(cboEntity)
        Else
            cboEntityDetailDataBinding(cboEntity)
        End If
    End Sub

    ''' <summary>
    ''' The investing-company lookup always uses the group layout, whatever chkIsGroup says.
    ''' </summary>
    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvestingCo.DataCompleteBinding
        cboGroupDetailDataBinding(cboInvestingCo)
    End Sub

    Private Sub cboPercentageOfShareholding_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPercentageOfShareholding.DataCompleteBinding
        cboPercentageOfShareholdingDetailDataBinding(cboPercentageOfShareholding)
    End Sub

    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvestingCo.TextChanged
        mblnDirty = clsData.Modified.Yes
    End Sub

    ''' <summary>
    ''' Recomputes the local columns of every row once a new rate is accepted, then refreshes all
    ''' totals. For example, a column-3 amount of 1000 and a rate of 3.5 give 3500 in column 4
    ''' before formatting.
    ''' </summary>
    Private Sub txtCurRate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCurRate.Validated
        Dim i As Integer
        With Me.dgvDetails
            ' The loop stops at RowCount - 2, so the grid's last row is never filled.
            For i = 0 To .RowCount - 2
                ' CDbl needs txtCurRate to hold numeric text at this point.
                .Item(4, i).Value = clsExtended.IsDBNumberNull(.Item(3, i).Value) * CDbl(txtCurRate.Text)
                .Item(4, i).Value = clsExtended.FormatNumber(.Item(4, i).Value, False)

                .Item(6, i).Value = clsExtended.IsDBNumberNull(.Item(5, i).Value) * CDbl(txtCurRate.Text)
                .Item(6, i).Value = clsExtended.FormatNumber(.Item(6, i).Value, False)

                .Item(8, i).Value = clsExtended.IsDBNumberNull(.Item(7, i).Value) * CDbl(txtCurRate.Text)
                .Item(8, i).Value = clsExtended.FormatNumber(.Item(8, i).Value, False)
            Next i

            With pclsOthersComprehensiveIncome
                ' Totals are taken only after all rows are updated, so they match the new rate.
                .gf_TotalAmount(Me.dgvDetails, Me.txtTotalForex, Me.txtTotalLocal, Me.txtTotalLocalTax, Me.txtTotalForexTax, Me.txtTotalLocalSubGroupMI, Me.txtTotalForexSubGroupMI, Me.txtTotalMI)
            End With
        End With
    End Sub

    ''' <summary>
    ''' Choosing an entity reloads the shareholding lookup and the currency fields for that entity
    ''' and period. It also unlocks the grid, the percentage and the rate.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        mblnDirty = clsData.Modified.Yes

        If cboEntity.Text.Trim <> "" Then dgvDetails.Enabled = True
        With pclsOthersComprehensiveIncome
            .gf_IntializeForm(cboPercentageOfShareholding, cboEntity, cboPeriod, txtCurCode, txtCurDesc, txtCurRate)
        End With

        With cboPercentageOfShareholding
            ' The percentage is emptied so a value chosen for the previous entity is not kept.
            .Text = ""
            .Enabled = True
        End With

        txtCurRate.Enabled = True
    End Sub

    ''' <summary>
    ''' A new period fetches the "Average" rate for the current entity and period, then recomputes
    ''' every row and the totals as txtCurRate_Validated does.
    ''' </summary>
    Private Sub cboPeriod_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod.TextChanged
        mblnDirty = clsData.Modified.Yes

        Dim i As Integer
        Dim objNumber As New DrateTix.FMerge_NumberBox

        With objNumber
            ' These boxes only receive the currency code and description from gf_RetrieveCurrency.
            ' They are then dropped, so txtCurCode and txtCurDesc keep their values.
            Dim txtCode As New DrateTix.FMerge_TextBox
            Dim txtDesc As New DrateTix.FMerge_TextBox

            clsExtended.gf_RetrieveCurrency(cboEntity, txtCurRate, txtCode, txtDesc, cboPeriod, "Average")
            ' The rate is put into number-box format before the CDbl calls below read it.
            Me.txtCurRate.Text = DrateTix.clsExtend.gf_NumBoxFormatNumber(Me.txtCurRate.Text)
        End With

        With Me.dgvDetails
            For i = 0 To .RowCount - 2
                .Item(4, i).Value = clsExtended.IsDBNumberNull(.Item(3, i).Value) * CDbl(txtCurRate.Text)
                .Item(4, i).Value = clsExtended.FormatNumber(.Item(4, i).Value, False)

                .Item(6, i).Value = clsExtended.IsDBNumberNull(.Item(5, i).Value) * CDbl(txtCurRate.Text)
                .Item(6, i).Value = clsExtended.FormatNumber(.Item(6, i).Value, False)

                .Item(8, i).Value = clsExtended.IsDBNumberNull(.Item(7, i).Value) * CDbl(txtCurRate.Text)
                .Item(8, i).Value = clsExtended.FormatNumber(.Item(8, i).Value, False)
            Next i

            With pclsOthersComprehensiveIncome
                .gf_TotalAmount(Me.dgvDetails, Me.txtTotalForex, Me.txtTotalLocal, Me.txtTotalLocalTax, Me.txtTotalForexTax, Me.txtTotalLocalSubGroupMI, Me.txtTotalForexSubGroupMI, Me.txtTotalMI)
            End With
        End With
    End Sub

    ''' <summary>
    ''' Same row recalculation as the rate and period handlers, but the rate text is read through
    ''' IsDBNumberNull rather than CDbl.
    ''' </summary>
    Private Sub cboEntity_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.Validated
        Dim i As Integer
        Dim blnDirty As clsData.Modified = mblnDirty

        With Me.dgvDetails
            For i = 0 To .RowCount - 2
                .Item(4, i).Value = clsExtended.IsDBNumberNull(.Item(3, i).Value) * clsExtended.IsDBNumberNull(Me.txtCurRate.Text)
                .Item(4, i).Value = clsExtended.FormatNumber(.Item(4, i).Value, False)

                .Item(6, i).Value = clsExtended.IsDBNumberNull(.Item(5, i).Value) * clsExtended.IsDBNumberNull(Me.txtCurRate.Text)
                .Item(6, i).Value = clsExtended.FormatNumber(.Item(6, i).Value, False)

                .Item(8, i).Value = clsExtended.IsDBNumberNull(.Item(7, i).Value) * clsExtended.IsDBNumberNull(Me.txtCurRate.Text)
                .Item(8, i).Value = clsExtended.FormatNumber(.Item(8, i).Value, False)
            Next i

            With pclsOthersComprehensiveIncome
                .gf_TotalAmount(Me.dgvDetails, Me.txtTotalForex, Me.txtTotalLocal, Me.txtTotalLocalTax, Me.txtTotalForexTax, Me.txtTotalLocalSubGroupMI, Me.txtTotalForexSubGroupMI, Me.txtTotalMI)
            End With
        End With

        ' The flag is put back after the loop, so CellValueChanged events raised by the recalculation
        ' do not change whether the form is marked as modified.
        mblnDirty = blnDirty
    End Sub

    ''' <summary>
    ''' Entity layout: both code columns are hidden and only the description shows, headed "Entity".
    ''' </summary>
    Private Sub cboEntityDetailDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("Description").HeaderText = "Entity"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Group layout: only the main code is hidden and the description is headed "Group".
    ''' </summary>
    Private Sub cboGroupDetailDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Shareholding layout: the row number and entity code are hidden and only the percentage
    ''' shows.
    ''' </summary>
    Private Sub cboPercentageOfShareholdingDetailDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("RowNo").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Percentage").HeaderText = "% of Shareholding"
            .Columns("Percentage").Width = 105
        End With
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' Which columns exist depends on pgTransactionYearType: "Year" shows the fiscal year,
            ' "Quarter" shows the quarter code, and anything else shows the fiscal period.
            If pclsOthersComprehensiveIncome.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsOthersComprehensiveIncome.pgTransactionYearType = "Quarter" Then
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

    ''' <summary>
    ''' Before an edit starts, the business object prepares the lookup for the selected column,
    ''' scoped by cboEntity. With no selected cell the edit is cancelled; any error is shown in a
    ''' message box.
    ''' </summary>
    Private Sub dgvDetails_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        Try
            With Me.dgvDetails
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
    ''' Clicking column 10 fills column 9 of the selected row, but only when the shareholding
    ''' percentage passes gf_Validate. The row comes from the first selected cell, not from e.
    ''' </summary>
    Private Sub dgvDetails_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellClick
        With Me.dgvDetails
            If .SelectedCells.Count > 0 Then
                If e.ColumnIndex = 10 Then
                    If pclsOthersComprehensiveIncome.gf_Validate(ErrorProvider, cboPercentageOfShareholding) Then

                        ' Column 9 = (col 4 - col 6 - col 8) * percentage / 100. For example,
                        ' 10000 - 2000 - 500 = 7500, and at 40 percent that gives 3000.
                        .Item(9, .SelectedCells(0).RowIndex).Value = ((clsExtended.IsDBNumberNull(.Item(4, .SelectedCells(0).RowIndex).Value) _
                                                                    - clsExtended.IsDBNumberNull(.Item(6, .SelectedCells(0).RowIndex).Value) _
                                                                    - clsExtended.IsDBNumberNull(.Item(8, .SelectedCells(0).RowIndex).Value)) _
                                                                    * (CDbl(Me.cboPercentageOfShareholding.Text) / 100))
                        .Item(9, .SelectedCells(0).RowIndex).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item(9, .SelectedCells(0).RowIndex).Value), False)

                    End If
                End If
            End If

        End With
    End Sub

    ''' <summary>
    ''' Most steps here read the first selected cell instead of e. The wizard relies on that: it
    ''' selects column 0 of a row and calls this with Nothing.
    ''' </summary>
    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        With Me.dgvDetails
            If .SelectedCells.Count > 0 Then
                ' Any error mark left on the cell from an earlier check is removed.
                .SelectedCells(0).ErrorText = ""

                ' Entered amounts are stored as two-decimal text in the current culture's format,
                ' so 1234.5 becomes "1,234.50" under an English culture.
                If .SelectedCells(0).ColumnIndex = 3 Or .SelectedCells(0).ColumnIndex = 5 Or .SelectedCells(0).ColumnIndex = 7 Then
                    .Rows(.SelectedCells(0).RowIndex).Cells(.SelectedCells(0).ColumnIndex).Value = clsExtended.IsDBNumberNull(.Rows(.SelectedCells(0).RowIndex).Cells(.SelectedCells(0).ColumnIndex).Value).ToString("N2")
                End If

                ' Column 9 is rounded to a whole number in "N0" format, so 2999.6 shows as
                ' "3,000".
                If .SelectedCells(0).ColumnIndex = 9 Then
                    .Rows(e.RowIndex).Cells(.SelectedCells(0).ColumnIndex).Value = clsExtended.IsDBNumberNull(.Rows(.SelectedCells(0).RowIndex).Cells(.SelectedCells(0).ColumnIndex).Value).ToString("N0")
                End If

                If .SelectedCells(0).ColumnIndex = 0 Then
                    ' The category check runs only when the cell's Tag reads as a non-zero number,
                    ' which means a category has been picked.
                    If Not clsExtended.IsDBNumberNothing(.Item(0, .SelectedCells(0).RowIndex).Tag) = 0 Then
                        pclsOthersComprehensiveIncome.gf_OCICategoryChk(dgvDetails, .SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex, "")
                    End If
                End If

                If .SelectedCells(0).ColumnIndex = 1 Then
                    ' Same check for column 1, with "SubCategory" selecting the sub-category
                    ' variant.
                    If Not clsExtended.IsDBNumberNothing(.Item(1, .SelectedCells(0).RowIndex).Tag) = 0 Then
                        pclsOthersComprehensiveIncome.gf_OCICategoryChk(dgvDetails, .SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex, "SubCategory")
                    End If
                End If

                ' All three local columns of the row are recomputed whichever column was edited,
                ' so the row always reflects the current rate.
                .Item(4, .SelectedCells(0).RowIndex).Value = clsExtended.IsDBNumberNull(.Item(3, .SelectedCells(0).RowIndex).Value) * CDbl(Me.txtCurRate.Text)
                .Item(4, .SelectedCells(0).RowIndex).Value = clsExtended.FormatNumber(.Item(4, .SelectedCells(0).RowIndex).Value, False)

                .Item(6, .SelectedCells(0).RowIndex).Value = clsExtended.IsDBNumberNull(.Item(5, .SelectedCells(0).RowIndex).Value) * CDbl(Me.txtCurRate.Text)
                .Item(6, .SelectedCells(0).RowIndex).Value = clsExtended.FormatNumber(.Item(6, .SelectedCells(0).RowIndex).Value, False)

                .Item(8, .SelectedCells(0).RowIndex).Value = clsExtended.IsDBNumberNull(.Item(7, .SelectedCells(0).RowIndex).Value) * CDbl(Me.txtCurRate.Text)
                .Item(8, .SelectedCells(0).RowIndex).Value = clsExtended.FormatNumber(.Item(8, .SelectedCells(0).RowIndex).Value, False)

                With pclsOthersComprehensiveIncome
                    .gf_TotalAmount(Me.dgvDetails, Me.txtTotalForex, Me.txtTotalLocal, Me.txtTotalLocalTax, Me.txtTotalForexTax, Me.txtTotalLocalSubGroupMI, Me.txtTotalForexSubGroupMI, Me.txtTotalMI)
                End With

            End If

        End With

    End Sub

    Private Sub dgvDetails_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellLeave
        ' Leaving a cell runs the end-edit steps again, so values are formatted and totals
        ' refreshed even when no edit ended.
        dgvDetails_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvDetails_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        ' Any cell change marks the form modified, including changes made by the recalculation
        ' loops. cboEntity_Validated undoes this by restoring the flag.
        mblnDirty = clsData.Modified.Yes
    End Sub

    ''' <summary>
    ''' Starts a new record: the business object clears its fields, ClearForm resets local state,
    ''' the lookups are rebuilt, and the clean flag is set last because the earlier steps fire
    ''' change handlers.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        With pclsOthersComprehensiveIncome
            .gf_ClearForm(Me)

            ClearForm()
            .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, cboPeriod, lblPeriod, txtOCINo, chkIsGroup, sOCIType)
        End With

        cboEntity.Focus()
        mblnDirty = clsData.Modified.No
        Me.tabInfomation.SelectTab("tabpDetails")
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' With no rows in the summary there is nothing to open.
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub

        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        ' The record code is read from column 0 of the clicked summary row.
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells(0).Value

        RetrieveFormData()

        Me.tabInfomation.SelectTab("tabpDetails")
        cboEntity.Focus()
        ' Opening a saved record is what allows the delete button to proceed.
        DeleteDirty = 1
        mblnDirty = clsData.Modified.No
    End Sub

    ''' <summary>
    ''' Resets the form state that gf_ClearForm does not cover: sFinCode, totals, currency fields,
    ''' the group flag and both allow flags. It locks the grid, rate and percentage until an entity
    ''' is chosen and puts sOCIType back to "OCI".
    ''' </summary>
    Private Sub ClearForm()
        sFinCode = ""

        txtTotalForex.Text = 0
        txtTotalLocal.Text = 0
        txtTotalLocalTax.Text = 0
        txtTotalForexTax.Text = 0
        txtTotalLocalSubGroupMI.Text = 0
        txtTotalForexSubGroupMI.Text = 0
        txtTotalMI.Text = 0

        txtCurCode.Text = ""
        txtCurDesc.Text = ""
        txtCurRate.Text = 0

        txtCurRate.Enabled = False
        ' Unchecking fires chkIsGroup_CheckedChanged when the box was checked, which empties
        ' cboInvestingCo and rebuilds the entity lookup.
        chkIsGroup.Checked = False
        dgvDetails.Enabled = False
        cboPercentageOfShareholding.Enabled = False

        chkAllowUpdate.Checked = True
        chkAllowOverwrite.Checked = True
        sOCIType = "OCI"
    End Sub

#End Region

#Region " Form RightClick "

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Tab 0 is the summary. Going there resets the whole form, clears error marks and disables
        ' delete; any other tab only focuses the entity and marks the form clean.
        If tabInfomation.SelectedIndex = 0 Then
            With pclsOthersComprehensiveIncome
                .gf_ClearForm(Me)

                ClearForm()
                .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, cboPeriod, lblPeriod, txtOCINo, chkIsGroup, sOCIType)
            End With
            ErrorProvider.Clear()
            mblnDirty = clsData.Modified.No
            DeleteDirty = 0
        Else
            cboEntity.Focus()
            mblnDirty = clsData.Modified.No
        End If
    End Sub

    ''' <summary>
    ''' Leaving the details tab for the tab strip offers to save. Yes runs Save &amp; New; any other
    ''' answer discards the edits and resets the form.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ErrorProvider.Clear()

        ' Skipped while closing, so the close handler's own prompt is the only one shown.
        If iClickTime = 1 Then Exit Sub
        If Me.tabInfomation.Focused = True Then
            With pclsOthersComprehensiveIncome
                If clsData.gf_CloseForm(mblnDirty) = DialogResult.Yes Then
                    tlbBsForm_ToolBarbtnSaveNNew_Click()
                Else
                    .gf_ClearForm(Me)
                    ClearForm()

                    .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, cboPeriod, lblPeriod, txtOCINo, chkIsGroup, sOCIType)
                    mblnDirty = clsData.Modified.No
                    DeleteDirty = 0
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Loads the record named by sFinCode into the header, the grid and the currency fields, and
    ''' returns whether that succeeded.
    ''' </summary>
    Private Function RetrieveFormData() As Boolean
        Dim blnRetCode As Boolean

        Try
            With pclsOthersComprehensiveIncome
                ' Totals are recomputed only when the record loads. Exceptions are reported and
                ' the form is left as it was.
                blnRetCode = .gf_RetrieveRecord(sFinCode, dgvSummary, dgvDetails, cboPercentageOfShareholding, _
                                                cboEntity, cboInvestingCo, txtRemarks, txtOCINo, cboPeriod, lblPeriod, txtAggregate, _
                                                chkIsGroup, txtCurCode, txtCurDesc, txtCurRate, chkAllowUpdate, chkAllowOverwrite, sOCIType)

                If blnRetCode = True Then
                    .gf_TotalAmount(Me.dgvDetails, Me.txtTotalForex, Me.txtTotalLocal, Me.txtTotalLocalTax, Me.txtTotalForexTax, Me.txtTotalLocalSubGroupMI, Me.txtTotalForexSubGroupMI, Me.txtTotalMI)
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
        ' blnRetCode starts as False, so an exception before it is assigned returns False.
        ' NavigateUp/NavigateDown use that to keep their position.
        RetrieveFormData = blnRetCode
    End Function

    ''' <summary>
    ''' Editing the aggregate or remarks marks the form modified and clears any shown validation
    ''' errors.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                    Handles txtAggregate.TextChanged, txtRemarks.TextChanged

        mblnDirty = clsData.Modified.Yes
        ErrorProvider.Clear()
    End Sub

    Private Sub chkIsGroup_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIsGroup.CheckedChanged

        ' The investing company is emptied because the group flag changes which list the entity
        ' lookup uses.
        Me.cboInvestingCo.Text = ""

        With pclsJournalEntry
            .gf_IntializeForm(chkIsGroup, cboEntity)
        End With

        If chkIsGroup.Checked Then
            lblEntity.Text = "Group"
        Else
            lblEntity.Text = "Entity"
        End If
    End Sub

    ''' <summary>
    ''' Applies a recurring template, but only when the user group may process "OCITrans". The form
    ''' is reset, then filled from the template, and left marked modified because nothing is saved
    ''' yet.
    ''' </summary>
    Private Sub tlbBsForm_UseRecurringMenuItem_Click() Handles tlbBsForm.UseRecurringMenuItem_Click
        Dim bln_dState As Boolean
        bln_dState = clsData.gf_ValidateAllowProcessForm("OCITrans", clsData.UserGroupId)
        If bln_dState = True Then

            Dim frmTemplate As New Trx_OtherComprehensiveIcomeTemplate
            With frmTemplate
                .blnUseRecuring = True
                ' The code starts empty, so a non-empty value after the dialog means a template
                ' was picked.
                .sUseRecuringFinTemplateCode = ""
                .ShowDialog()

                If .sUseRecuringFinTemplateCode <> "" Then
                    With pclsOthersComprehensiveIncome
                        .gf_ClearForm(Me)
                        ClearForm()
                        .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, cboPeriod, lblPeriod, txtOCINo, chkIsGroup, sOCIType)

                        ' This overload fills only the header and grid from the template code.
                        ' sFinCode stays "", so a later save makes a new record.
                        .gf_RetrieveRecord(frmTemplate.sUseRecuringFinTemplateCode, cboInvestingCo, cboEntity, dgvDetails, cboPeriod, txtAggregate, chkIsGroup, txtRemarks, cboPercentageOfShareholding)
                        .gf_TotalAmount(Me.dgvDetails, Me.txtTotalForex, Me.txtTotalLocal, Me.txtTotalLocalTax, Me.txtTotalForexTax, Me.txtTotalLocalSubGroupMI, Me.txtTotalForexSubGroupMI, Me.txtTotalMI)
                    End With

                    cboEntity.Focus()
                    ' Marked modified so closing or navigating offers to save the filled-in
                    ' values.
                    mblnDirty = clsData.Modified.Yes
                    ' Closes the template dialog after its result has been used.
                    .Close()
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Validates the form as a template, with the flag before the code argument set to True, and
    ''' only then opens the dialog that stores the current values as a recurring entry.
    ''' </summary>
    Private Sub tlbBsForm_SaveRecurringMenuItem_Click() Handles tlbBsForm.SaveRecurringMenuItem_Click
        With pclsOthersComprehensiveIncome
            If .gf_Validate(dgvDetails, txtTotalForex, txtTotalLocal, txtTotalMI, _
                           cboEntity, cboInvestingCo, ErrorProvider, txtOCINo, cboPeriod, cboPercentageOfShareholding, chkIsGroup, txtCurRate, True, IIf(sFinCode = "", 0, sFinCode), "") = True Then

                Dim frmSave As Form

                frmSave = New Trx_OtherComprehensiveIcome_saveReccuring(cboInvestingCo, cboEntity, txtAggregate, dgvDetails, cboPercentageOfShareholding, cboPeriod, chkIsGroup, txtRemarks)
                With frmSave
                    .StartPosition = FormStartPosition.CenterScreen
                    .ShowDialog()
                End With
            End If
        End With
    End Sub

    Private Sub tlbBsForm_EditRecurringMenuItem_Click() Handles tlbBsForm.EditRecurringMenuItem_Click
        ' Opens the template list without blnUseRecuring set, so nothing is loaded back into this
        ' form.
        Dim frmTemplate As New Trx_OtherComprehensiveIcomeTemplate
        With frmTemplate
            .ShowDialog()
        End With
    End Sub

#End Region

#Region "  Toolbar "

    ''' <summary>
    ''' iClickTime is 1 while the prompt runs so tabpDetails_Leave stays silent. Yes saves and
    ''' closes, No marks the form clean, and any other answer leaves it as it was.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        Dim dlgClose As DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = DialogResult.Yes Then tlbBsForm_ToolBarbtnSaveNClose_Click()
        If dlgClose = DialogResult.No Then mblnDirty = clsData.Modified.No
        iClickTime = 0
    End Sub

    ''' <summary>
    ''' Saves and closes: user rights first, then field validation, then the save, with a progress
    ''' thread shown meanwhile. The cursor is restored and the loading circle stopped whether or not
    ''' the save worked.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Dim blnRetCode As Boolean
        Dim Thread As System.Threading.Thread

        With pclsOthersComprehensiveIncome
            If .gf_ValidateUserSecurities(True) = True Then
                If .gf_Validate(dgvDetails, txtTotalForex, txtTotalLocal, txtTotalMI, _
                                cboEntity, cboInvestingCo, ErrorProvider, txtOCINo, cboPeriod, cboPercentageOfShareholding, chkIsGroup, txtCurRate, False, IIf(sFinCode = "", 0, sFinCode), "") = True Then
                    '**************************************************
                    'Implement threading on the background.
                    '**************************************************
                    Me.Cursor = Cursors.WaitCursor
                    Thread = Nothing
                    ' BackgroundProcessBar runs on its own thread while gf_SaveRecord runs on this
                    ' one.
                    Thread = New System.Threading.Thread(AddressOf BackgroundProcessBar)
                    Thread.Priority = System.Threading.ThreadPriority.Highest
                    ' As a background thread it does not keep the process running after the form
                    ' ends.
                    Thread.IsBackground = True
                    Thread.Start()
                    '*************************************************

                    blnRetCode = .gf_SaveRecord(sFinCode, dgvDetails, cboEntity, cboInvestingCo, cboPeriod, _
                                                 txtRemarks, txtOCINo, txtAggregate, cboPercentageOfShareholding, chkIsGroup, _
                                                 chkAllowOverwrite, txtCurRate, chkAllowUpdate, Me.Name, sOCIType)

                    If blnRetCode = True Then
                        ' Marked clean before Close.
                        mblnDirty = clsData.Modified.No
                        Me.dgvDetails.Enabled = False
                        Me.Close()
                    End If

                    Me.Cursor = Cursors.Default
                    ' DoEvents lets pending UI messages run before and after the loading circle is
                    ' stopped.
                    System.Windows.Forms.Application.DoEvents()
                    SplashFrom.LoadingCircle1.Active = False
                    System.Windows.Forms.Application.DoEvents()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same save path as Save &amp; Close, but a successful save resets the form for a new entry
    ''' instead of closing.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Dim blnRetcode As Boolean
        Dim Thread As System.Threading.Thread

        Try
            With pclsOthersComprehensiveIncome
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(dgvDetails, txtTotalForex, txtTotalLocal, txtTotalMI, _
                                    cboEntity, cboInvestingCo, ErrorProvider, txtOCINo, cboPeriod, cboPercentageOfShareholding, chkIsGroup, txtCurRate, False, IIf(sFinCode = "", 0, sFinCode), "") = True Then
                        '**************************************************
                        'Implement threading on the background.
                        '**************************************************
                        Me.Cursor = Cursors.WaitCursor
                        Thread = Nothing
                        Thread = New System.Threading.Thread(AddressOf BackgroundProcessBar)
                        Thread.Priority = System.Threading.ThreadPriority.Highest
                        Thread.IsBackground = True
                        Thread.Start()
                        '*************************************************

                        blnRetcode = .gf_SaveRecord(sFinCode, dgvDetails, cboEntity, cboInvestingCo, cboPeriod, _
                                                     txtRemarks, txtOCINo, txtAggregate, cboPercentageOfShareholding, chkIsGroup, _
                                                     chkAllowOverwrite, txtCurRate, chkAllowUpdate, Me.Name, sOCIType)

                        If blnRetcode = True Then
                            .gf_ClearForm(Me)
                            ClearForm()
                            .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, cboPeriod, lblPeriod, txtOCINo, chkIsGroup, sOCIType)

                            cboInvestingCo.Focus()
                            mblnDirty = clsData.Modified.No
                            Me.tabInfomation.SelectTab("tabpDetails")
                        End If

                        Me.Cursor = Cursors.Default
                        System.Windows.Forms.Application.DoEvents()
                        SplashFrom.LoadingCircle1.Active = False
                        System.Windows.Forms.Application.DoEvents()
                    End If
                End If
            End With
        Catch ex As Exception
            ' On an exception the cursor and loading circle are reset before the error is
            ' reported, so the form does not stay busy.
            Me.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the loaded record only after the rights check, the DeleteDirty confirmation and
    ''' gf_ValidateRecord against the period all pass. A successful delete leaves an empty form.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim blnRetCode As Boolean

        With pclsOthersComprehensiveIncome
            If .gf_ValidateUserSecurities(False) = True Then
                If clsData.gf_DeleteTrans(DeleteDirty) = DialogResult.Yes Then
                    If .gf_ValidateRecord(ErrorProvider, sFinCode, True, cboPeriod) = True Then
                        blnRetCode = .gf_DeleteRecord(sFinCode, True, Me.Name)

                        If blnRetCode = True Then
                            .gf_ClearForm(Me)
                            ClearForm()

                            .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, cboPeriod, lblPeriod, txtOCINo, chkIsGroup, sOCIType)
                            mblnDirty = clsData.Modified.No
                            DeleteDirty = 0
                            cboInvestingCo.Focus()
                            Me.tabInfomation.SelectTab("tabpDetails")
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' If gf_NavigateRecord answers Yes, the edits are saved first and the move happens only when
    ''' validation and save succeed. Any other answer moves without saving.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        Dim blnRetCode As Boolean

        With pclsOthersComprehensiveIncome
            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = True Then

                    If .gf_Validate(dgvDetails, txtTotalForex, txtTotalLocal, txtTotalMI, _
                                    cboEntity, cboInvestingCo, ErrorProvider, txtOCINo, cboPeriod, cboPercentageOfShareholding, chkIsGroup, txtCurRate, False, IIf(sFinCode = "", 0, sFinCode), "") = True Then
                        blnRetCode = .gf_SaveRecord(sFinCode, dgvDetails, cboEntity, cboInvestingCo, cboPeriod, _
                                                     txtRemarks, txtOCINo, txtAggregate, cboPercentageOfShareholding, chkIsGroup, _
                                                     chkAllowOverwrite, txtCurRate, chkAllowUpdate, Me.Name, sOCIType)


                        If blnRetCode = True Then
                            .gf_ClearForm(Me)
                            ClearForm()

                            .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, cboPeriod, lblPeriod, txtOCINo, chkIsGroup, sOCIType)
                            cboInvestingCo.Focus()
                            Me.tabInfomation.SelectTab("tabpDetails")
                            ' The reset has emptied sFinCode but not iCurRow, so the move starts
                            ' from the row that was just saved.
                            NavigateUp()
                        End If
                    End If
                End If
            Else
                NavigateUp()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Mirror of the up button, moving to the next summary row.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        Dim blnRetCode As Boolean

        With pclsOthersComprehensiveIncome
            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = True Then

                    If .gf_Validate(dgvDetails, txtTotalForex, txtTotalLocal, txtTotalMI, _
                                    cboEntity, cboInvestingCo, ErrorProvider, txtOCINo, cboPeriod, cboPercentageOfShareholding, chkIsGroup, txtCurRate, False, IIf(sFinCode = "", 0, sFinCode), "") = True Then
                        blnRetCode = .gf_SaveRecord(sFinCode, dgvDetails, cboEntity, cboInvestingCo, cboPeriod, _
                                                     txtRemarks, txtOCINo, txtAggregate, cboPercentageOfShareholding, chkIsGroup, _
                                                     chkAllowOverwrite, txtCurRate, chkAllowUpdate, Me.Name, sOCIType)

                        If blnRetCode = True Then
                            .gf_ClearForm(Me)
                            ClearForm()

                            .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, cboPeriod, lblPeriod, txtOCINo, chkIsGroup, sOCIType)
                            cboInvestingCo.Focus()
                            Me.tabInfomation.SelectTab("tabpDetails")
                            NavigateDown()
                        End If
                    End If
                End If
            Else
                NavigateDown()
            End If
        End With
    End Sub

    Private Sub NavigateUp()
        Try
            ' iCurRow changes only after the record is retrieved. An exception is reported and
            ' leaves the position where it was.
            If iCurRow > 0 Then
                Dim sPrevCode As String = sFinCode
                ' With iCurRow 3 the code is read from summary row 2; iCurRow becomes 2 only after
                ' the load succeeds. At 0 nothing happens.
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value
                If RetrieveFormData() = False Then
                    ' Restored so sFinCode still matches the row iCurRow points at.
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

    Private Sub NavigateDown()
        Try
            ' The last valid index is Rows.Count - 1. With 5 rows and iCurRow 4, the move is not
            ' made.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                Dim sPrevCode As String = sFinCode
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value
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

#Region "Others Comprensive Wizard Function"
    ''' <summary>
    ''' Fills the form from a wizard's choices and result grid and shows or hides it per blnShow.
    ''' The order matters: reset, then period and entity, then lookups, then the percentage and
    ''' rate, then the rows, and totals last.
    ''' </summary>
    Public Function gf_LoadWizardResult(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef cboWizardEntity As DrateTix.FMerge_LookUp, ByRef cboWizardGroup As DrateTix.FMerge_LookUp, _
                                        ByRef cboWizardPeriod As DrateTix.FMerge_LookUp, ByRef sPercentage As String, _
                                        ByRef sAggregateCode As String, ByRef blnChkIsGroup As Boolean, ByRef blnShow As Boolean, _
                                        ByRef sRemark As String, ByRef sOCINo As String, ByRef sFinOCICode As String, ByRef txtWizardCurRate As DrateTix.FMerge_NumberBox, _
                                        Optional ByRef sWizardOCIType As String = "OCI", Optional ByRef blnAllowUpdate As Boolean = True) As Boolean

        Try
            If blnShow = True Then
                Me.Show()
            Else
                Me.Hide()
            End If

            ' Set before dgvSummary_labelAdd so the initialisation inside it uses the wizard's
            ' type.
            sOCIType = sWizardOCIType
            dgvSummary_labelAdd()
            ' Set again because ClearForm, run by dgvSummary_labelAdd, put it back to "OCI".
            sOCIType = sWizardOCIType
            chkIsGroup.Checked = blnChkIsGroup
            chkAllowUpdate.Checked = blnAllowUpdate

            txtRemarks.Text = sRemark
            sFinCode = sFinOCICode

            If sOCINo <> "" Then txtOCINo.Text = sOCINo


            ' Period and entity are chosen by code, taken from the wizard's lookups and matched by
            ' column name.
            cboPeriod.ReturnID(clsExtended.IsDBStrNull(cboWizardPeriod.Text("Fin_Period_Code")), "Fin_Period_Code")
            cboEntity.ReturnID(clsExtended.IsDBStrNull(cboWizardEntity.Text("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")

            With pclsOthersComprehensiveIncome
                ' Run after entity and period are set so the shareholding list and currency follow
                ' them.
                .gf_IntializeForm(cboPercentageOfShareholding, cboEntity, cboPeriod, txtCurCode, txtCurDesc, txtCurRate)
            End With
            cboInvestingCo.ReturnID(clsExtended.IsDBStrNull(cboWizardGroup.Text("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
            ' The percentage is set after the entity, since an entity text change empties it.
            cboPercentageOfShareholding.Text = sPercentage

            txtAggregate.Text = sAggregateCode
            ' The wizard's rate replaces whatever rate the initialisation loaded.
            txtCurRate.Text = DrateTix.clsExtend.gf_NumBoxFormatNumber(txtWizardCurRate.Text)


            dgvDetails.Rows.Clear()

            With dgResult
                Dim iRow As Integer
                Dim FilledRowCount As Integer

                ' Rows.Count - 1 is the last index, so every row of dgResult is copied. For
                ' example, 3 rows give indexes 0 to 2.
                FilledRowCount = .Rows.Count - 1

                For iRow = 0 To FilledRowCount
                    dgvDetails.Rows.Add(1)

                    Dim CurrentRowTo As DataGridViewRow = dgvDetails.Rows(iRow)
                    Dim CurrentRowFrom As DataGridViewRow = dgResult.Rows(iRow)

                    CurrentRowTo.Cells(0).Tag = CurrentRowFrom.Cells(0).Tag
                    CurrentRowTo.Cells(0).Value = CurrentRowFrom.Cells(0).Value

                    ' Selecting column 0 of this row makes the CellEndEdit call run the category
                    ' check on the category just copied.
                    dgvDetails.Columns(0).Selected = True
                    dgvDetails.Rows(iRow).Selected = True
                    dgvDetails_CellEndEdit(dgvDetails, Nothing)

                    ' Columns 1 to 9 are copied after that call, so the wizard's values stand
                    ' whatever the check or its recalculation wrote.
                    CurrentRowTo.Cells(1).Tag = CurrentRowFrom.Cells(1).Tag
                    CurrentRowTo.Cells(1).Value = CurrentRowFrom.Cells(1).Value

                    CurrentRowTo.Cells(2).Tag = CurrentRowFrom.Cells(2).Tag
                    CurrentRowTo.Cells(2).Value = CurrentRowFrom.Cells(2).Value

                    CurrentRowTo.Cells(3).Value = CurrentRowFrom.Cells(3).Value
                    CurrentRowTo.Cells(4).Value = CurrentRowFrom.Cells(4).Value
                    CurrentRowTo.Cells(5).Value = CurrentRowFrom.Cells(5).Value
                    CurrentRowTo.Cells(6).Value = CurrentRowFrom.Cells(6).Value
                    CurrentRowTo.Cells(7).Value = CurrentRowFrom.Cells(7).Value
                    CurrentRowTo.Cells(8).Value = CurrentRowFrom.Cells(8).Value
                    CurrentRowTo.Cells(9).Value = CurrentRowFrom.Cells(9).Value

                Next iRow

                ' After the loop, end-edit runs once more on the last grid row. The selection is
                ' then cleared so no cell appears selected.
                With dgvDetails
                    .Columns(0).Selected = True
                    .Rows(.Rows.Count - 1).Selected = True

                    dgvDetails_CellEndEdit(dgvDetails, Nothing)
                    .ClearSelection()
                End With

                With pclsOthersComprehensiveIncome
                    .gf_TotalAmount(Me.dgvDetails, Me.txtTotalForex, Me.txtTotalLocal, Me.txtTotalLocalTax, Me.txtTotalForexTax, Me.txtTotalLocalSubGroupMI, Me.txtTotalForexSubGroupMI, Me.txtTotalMI)
                End With
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Saves a form already filled by gf_LoadWizardResult without user input. It returns an empty
    ''' string unless an exception message replaces it. The function's own result is passed where
    ''' other callers pass an empty string.
    ''' </summary>
    Public Function gf_LoadWizardResultBatch() As String
        Try
            gf_LoadWizardResultBatch = ""

            With pclsOthersComprehensiveIncome

                If .gf_Validate(dgvDetails, txtTotalForex, txtTotalLocal, txtTotalMI, _
                                cboEntity, cboInvestingCo, ErrorProvider, txtOCINo, cboPeriod, cboPercentageOfShareholding, chkIsGroup, txtCurRate, False, sFinCode, gf_LoadWizardResultBatch) = True Then

                    ' A valid form is saved and closed through the normal Save & Close path.
                    tlbBsForm_ToolBarbtnSaveNClose_Click()
                End If

            End With
        Catch ex As Exception
            gf_LoadWizardResultBatch = ex.Message
        End Try
    End Function

#End Region

End Class
