' Lets a user pick a schedule type, an entity or sub group, an investee, a period and a
' shareholding, generate a journal into dgResult through one of several schedule classes, and then
' save, delete, print or page through the records listed in the summary grid. Edits to any input
' mark mblnDirty as modified and set blnRecal, and a successful Generate clears blnRecal and fills
' the totals and the numeric fields that the save passes to gf_SaveRecord. Every save path runs
' the same gates in order: user security, the form validation, then the exchange-reserve
' validation given blnRecal and the Generate button. Resetting to a blank record repeats one
' sequence of gf_ClearForm, gf_IntializeForm, clearForm and a period-end lookup that selects the
' default period and date. sFinGoodwillCode and iCurRow tie the details tab to the summary row
' being shown.
Imports FMergeBusiness
Imports FMergeControl
Imports DrateTix
Imports VbPowerPack

Public Class Trx_MIAsscociatesSchedule
    ''' <summary>
    ''' Main business object for this schedule; it initialises the lookups and handles validation,
    ''' loading and saving of the record.
    ''' </summary>
    Private pclsTrxMIAsscociatesSchedule As New clsTrxMIAsscociatesSchedule
    Private pclsPeriod As New clsPeriod
    Private pclsWProcessOBTB As New clsWProcessOBTB
    Private pclsWProcessAssociate As New clsWProcessAssociate
    Private pclsTrxGoodwillExchangeReserve As New clsTrxGoodwillExchangeReserve
    Private pclsWMIForeignExchangeReserve As New clsWMIForeignExchangeReserve
    Private pclsWMinorityInterestShareofProfit As New clsWMinorityInterestShareofProfit
    Private pclsWComputationMinorityInterest As New clsWComputationMinorityInterest
    Private pclsWAcquisitionGoodwill As New clsWAcquisitionGoodwill
    Private pclsTrxGoodwillScheduleMain As New clsTrxGoodwillScheduleMain
    Private pclsGWMontly As New clsGWMontly
    Private pclsWProcessAssociatePiecemeal As New clsWProcessAssociatePiecemeal
    Private pclsWProcessAssociateDisposal As New clsWProcessAssociateDisposal


    ''' <summary>
    ''' A new mdiMain instance owned by this form; its ErrorProvider shows every validation message
    ''' here, and it is disposed together with the form.
    ''' </summary>
    Private fMdiForm As New mdiMain
    ''' <summary>
    ''' Set to Modify by edits and by Generate, and back to Unchange after a load, a save or a
    ''' reset; gf_CloseForm and gf_NavigateRecord read it to decide whether to offer a save.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    ''' <summary>
    ''' Set to 1 while the Close button runs and after the form has closed, so tabpDetails_Leave
    ''' skips its own save prompt at those times; otherwise 0.
    ''' </summary>
    Private iClickTime As Integer
    ''' <summary>
    ''' 1 when a stored record is on screen, after a double-click or a navigation, and 0 for a new
    ''' record or a failed load; gf_DeleteInfo receives it.
    ''' </summary>
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' Index in the summary grid of the record on screen; NavigateUp and NavigateDown step it only
    ''' after the neighbouring row has loaded.
    ''' </summary>
    Private iCurRow As Integer
    ''' <summary>
    ''' Key of the record on screen, taken from the first cell of its summary row; it is empty for a
    ''' new record, and printing is refused while it is empty.
    ''' </summary>
    Private sFinGoodwillCode As String
    Private sAggregateCode As String
    ''' <summary>
    ''' The five fields from here on are zeroed before each Generate, filled by the schedule classes
    ''' or by RetrieveFormData, and handed to gf_SaveRecord; for the associate schedules
    ''' numPercentage is the shareholding text divided by 100, so "40" gives 0.4.
    ''' </summary>
    Private numPercentage As Double
    Private intMICOACode As Integer
    Private numMIAmt As Double
    Private numMIRate As Double
    Private numMIForexAmt As Double
    ''' <summary>
    ''' True once an input that shapes the journal has changed since the last completed Generate;
    ''' each save passes it with the Generate button to the exchange-reserve validation.
    ''' </summary>
    Private blnRecal As Boolean
    Private dsData As New DataGridView
    ''' <summary>
    ''' Filter text of the summary grid, captured when the details tab opens and applied again when
    ''' the user returns to the summary tab.
    ''' </summary>
    Private lFilter As String
    ''' <summary>
    ''' Summary grid's DataTable, held while the captured filter is applied to it again.
    ''' </summary>
    Private dtTable As DataTable

#Region "Form Event"

    ''' <summary>
    ''' The MDI instance was created by this form, so it is disposed here with it.
    ''' </summary>
    Private Sub Trx_MIAsscociatesSchedule_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    ''' <summary>
    ''' Any tab Leave raised while the form is torn down then skips its save prompt.
    ''' </summary>
    Private Sub Trx_MIAsscociatesSchedule_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        iClickTime = 1
    End Sub

    ''' <summary>
    ''' The lookups are filled first, so the period chosen by gf_IntializeForm can supply the end
    ''' date. Entity, group and the group checkbox stay disabled until a type is chosen, because
    ''' cboTypeEntityTextChanged is what enables them.
    ''' </summary>
    Private Sub Trx_MIAsscociatesSchedule_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        'Dim control binding
        pclsTrxMIAsscociatesSchedule.gf_SetMaxlength(Me, "Trx_MIAsscociatesSchedule", Nothing)
        pclsTrxMIAsscociatesSchedule.gf_IntializeForm(dgvSummary, cboEntity, cboGroup, cboType _
                                , cboPeriod, lblPeriod, dgResult, chkIsGroup)
        dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")

        'Retrieve record for detail information when corresponding records are clicked,
        ' which is currently triggered by DoublieClick event in DataGridView
        Call clearForm()

        ' Journal lines come from Generate or from a stored record, never from typing in the grid.
        dgResult.Enabled = False
        cboEntity.Enabled = False
        cboGroup.Enabled = False
        chkIsGroup.Enabled = False
        ' The setup above raises change handlers that mark the form modified, so the flag is reset
        ' last.
        mblnDirty = clsData.Modified.Unchange

    End Sub

    Private Sub Trx_MIAsscociatesSchedule_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Closes the form when the user's group may not view the GoodwillMonthly screen.
        If clsData.gf_ValidateAllowViewForm("GoodwillMonthly", clsData.UserGroupId, False) = False Then Me.Close()
    End Sub

    ''' <summary>
    ''' Column layout follows group mode: entity mode hides the holding company column and heads the
    ''' list "Entity", while group mode keeps that column and heads it "Group".
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            If chkIsGroup.Checked = False Then
                .Columns("Imediate_Holding_Company_Code").Visible = False
                .Columns("Description").HeaderText = "Entity"
            Else
                .Columns("Description").HeaderText = "Group"
            End If
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboGroup_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Imediate_Holding_Company_Code").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Investing Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Which period columns exist depends on pgTransactionYearType: "Year" shows the fiscal year,
    ''' "Quarter" the quarter, and any other value the fiscal period.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsTrxMIAsscociatesSchedule.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsTrxMIAsscociatesSchedule.pgTransactionYearType = "Quarter" Then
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
    ''' Validating runs each time focus leaves the period lookup, so tabbing through it also marks
    ''' the form modified and calls for a fresh Generate.
    ''' </summary>
    Private Sub cboPeriod_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        fMdiForm.ErrorProvider.Clear()
        mblnDirty = clsData.Modified.Modify
        ' A new period moves the date to its end and rebuilds the detail, which drops any
        ' generated journal. With no period chosen, the date is left as it is.
        If cboPeriod.Text("Fin_Period_Code") <> "" Then dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
        ' Rebuilding the detail also empties dgResult and puts back its single blank row.
        Call cboEntityGetFunction()
        blnRecal = True
    End Sub

    ''' <summary>
    ''' Shared by the account and minority-interest P&amp;L lookups, so the sender is cast to find
    ''' which lookup's grid to format.
    ''' </summary>
    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboAccount.DataCompleteBinding, cboMinorityInterestPL.DataCompleteBinding
        With CType(sender, FMerge_LookUpDGV).dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False

            .Columns("COA_Code").HeaderText = "Account Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub

    Private Sub cboType_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboType.DataCompleteBinding
        With cboType.frmLookUpDGV.dgvLookUp
            .Columns("Code").Visible = False
        End With
    End Sub

    ''' <summary>
    ''' A new entity makes the chosen group and shareholding meaningless, so both are blanked before
    ''' cboTypeEntityTextChanged recomputes which controls are usable.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboEntity.TextChanged

        fMdiForm.ErrorProvider.Clear()
        mblnDirty = clsData.Modified.Modify
        blnRecal = True
        cboGroup.Text = ""
        cboPercentageShareHolding.Text = ""
        Call cboTypeEntityTextChanged()
        If cboEntity.Text <> "" And cboGroup.Text <> "" Then
            Call cboEntityGetFunction()
        End If

    End Sub

    ''' <summary>
    ''' The detail is rebuilt only when an entity and a group are both chosen; any change still
    ''' marks the form modified and calls for regeneration.
    ''' </summary>
    Private Sub cboGroup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged

        fMdiForm.ErrorProvider.Clear()
        mblnDirty = clsData.Modified.Modify
        blnRecal = True
        If cboEntity.Text <> "" And cboGroup.Text <> "" Then
            Call cboEntityGetFunction()
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the details area for the current type: it empties dgResult, hides the forex
    ''' columns, leaves one blank row, then shows only the controls that type needs. Branches: an
    ''' empty code resets the whole form; the two minority-interest codes show the account lookup,
    ''' and share of profit also shows the P&amp;L lookup; piecemeal and disposal show the
    ''' Associates/JV choice and load the shareholding history; any other code loads the history and
    ''' fills in the entity's percentage. It ends with blnRecal set, so a new Generate is required.
    ''' </summary>
    Private Sub cboEntityGetFunction()

        Dim lstrSupportingSchedule As String
        pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity, Nothing, Nothing, 0, "", "")
        dgResult.Columns("Forex_Debit").Visible = False
        dgResult.Columns("Forex_Credit").Visible = False
        dgResult.Columns("Rate").Visible = False
        ' Keeps one empty line in the journal grid until a journal is generated.
        dgResult.Rows.Add()

        dgResult.Enabled = False
        txtResult.Visible = True
        lstrSupportingSchedule = cboType.Text("Code")

        ' Type-specific controls are hidden first and each branch shows only what it needs again;
        ' for an empty type clearForm does this itself.
        If Not lstrSupportingSchedule = "" Then
            Call pf_ClearFormDetail()
        End If

        If lstrSupportingSchedule = "" Then
            Call clearForm()
        ElseIf lstrSupportingSchedule = "W_MIForeignExchangeReserve" Then

            ' chkIsGroup is shown only for the two minority-interest schedules; the associate
            ' branches hide it.
            chkIsGroup.Visible = True
            lblCboAccount.Visible = True
            lblCboAccount.Text = "Minority Interest"
            cboAccount.Visible = True
            ' An empty WhereClause leaves the shareholding list unrestricted for the
            ' minority-interest schedules.
            cboPercentageShareHolding.WhereClause = ""
        ElseIf lstrSupportingSchedule = "W_MinorityInterestShareofProfit" Then
            chkIsGroup.Visible = True
            lblCboAccount.Visible = True
            cboAccount.Visible = True
            lblCboAccount.Text = "Minority Interest"
            lblMinorityInterestPL.Visible = True
            cboMinorityInterestPL.Visible = True
            cboPercentageShareHolding.WhereClause = ""
        ElseIf lstrSupportingSchedule = "W_ProcessAssociate_piecemeal" Then
            chkIsGroup.Visible = False
            cboPercentageShareHolding.Enabled = True
            lblTransType.Visible = True
            ' Associates is selected by default; checking it raises rbtnTransCatCheckedChanged,
            ' which again resets the journal.
            With rbtnAssociates
                .Checked = True
                .Visible = True
                .TabStop = True
            End With
            With rbtnJVEquity
                .Checked = False
                .Visible = True
                .TabStop = True
            End With
            If cboEntity.Text <> "" Then
                pclsTrxMIAsscociatesSchedule.gf_RetrieveEntityHistoryInfo(cboEntity, cboPercentageShareHolding, cboType)
            End If
            ' Only the piecemeal schedule turns on text validation of the shareholding; disposal
            ' and the remaining schedules turn it off.
            cboPercentageShareHolding.AllowTextValidating = True
        ElseIf lstrSupportingSchedule = "W_ProcessAssociateDisposal" Then
            chkIsGroup.Visible = False
            cboPercentageShareHolding.Enabled = True
            lblTransType.Visible = True
            With rbtnAssociates
                .Checked = True
                .Visible = True
                .TabStop = True
            End With
            With rbtnJVEquity
                .Checked = False
                .Visible = True
                .TabStop = True
            End With
            If cboEntity.Text <> "" Then
                pclsTrxMIAsscociatesSchedule.gf_RetrieveEntityHistoryInfo(cboEntity, cboPercentageShareHolding, cboType)
            End If
            cboPercentageShareHolding.AllowTextValidating = False
        Else
            chkIsGroup.Visible = False
            cboPercentageShareHolding.Enabled = True
            If cboEntity.Text <> "" Then
                pclsTrxMIAsscociatesSchedule.gf_RetrieveEntityHistoryInfo(cboEntity, cboPercentageShareHolding, cboType)
            End If
            cboPercentageShareHolding.AllowTextValidating = False

            ' The shareholding is filled from the entity's holding percentage; text that reads NaN
            ' in any letter case is blanked so no non-number stays in the field.
            cboPercentageShareHolding.Text = pclsWProcessAssociate.gf_EntityShareHolderPercentage(cboEntity.Text("Fin_Entity_Main_Code"))
            If cboPercentageShareHolding.Text.ToLower = "nan" Then cboPercentageShareHolding.Text = ""
            ' Only in this branch is the result box hidden.
            txtResult.Visible = False

        End If

        blnRecal = True
    End Sub
    ''' <summary>
    ''' The two-lookup gf_IntializeForm resets the account lookups for the new type. The enable pass
    ''' runs before the rebuild, so emptying the type blanks entity and group before the detail is
    ''' cleared.
    ''' </summary>
    Private Sub cboType_TextChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles cboType.TextChanged

        fMdiForm.ErrorProvider.Clear()
        mblnDirty = clsData.Modified.Modify
        blnRecal = True
        pclsTrxMIAsscociatesSchedule.gf_IntializeForm(cboAccount, cboMinorityInterestPL)
        Call cboTypeEntityTextChanged()
        Call cboEntityGetFunction()

    End Sub

    ''' <summary>
    ''' Sets which inputs are usable: entity, group and the group checkbox are enabled only while a
    ''' type is chosen, and emptying the type blanks them. The shareholding lookup is loaded from
    ''' the minority-interest computation only for the two minority-interest codes with an entity
    ''' chosen; for any other type it is blanked and disabled here.
    ''' </summary>
    Private Sub cboTypeEntityTextChanged()

        If cboType.Text = "" Then
            cboEntity.Enabled = False
            cboEntity.Text = ""
            cboGroup.Enabled = False
            cboGroup.Text = ""
            chkIsGroup.Enabled = False
            chkIsGroup.Checked = False
        Else
            cboEntity.Enabled = True
            cboGroup.Enabled = True
            chkIsGroup.Enabled = True
        End If


        If cboType.Text <> "" Then
            If cboType.Text("Code") = "W_MIForeignExchangeReserve" Or cboType.Text("Code") = "W_MinorityInterestShareofProfit" Then

                If cboEntity.Text <> "" Then
                    cboPercentageShareHolding.Text = ""
                    ' Loads the shareholding choices for the chosen entity; the field is emptied
                    ' first so no value from the previous entity remains.
                    pclsWComputationMinorityInterest.gf_IntializeForm(cboPercentageShareHolding, cboEntity.Text("Fin_Entity_Main_Code"), False)
                    cboPercentageShareHolding.Enabled = True
                Else
                    cboPercentageShareHolding.Text = ""
                    cboPercentageShareHolding.Enabled = False
                End If

            Else
                ' For the associate schedules this disabled state is temporary, because
                ' cboType_TextChanged next calls cboEntityGetFunction, which enables the lookup
                ' again.
                cboPercentageShareHolding.Text = ""
                cboPercentageShareHolding.Enabled = False
            End If

        Else

            If cboEntity.Text <> "" Then
                cboPercentageShareHolding.Enabled = True
                pclsWAcquisitionGoodwill.gf_IntializeForm(cboPercentageShareHolding, cboEntity.Text("Fin_Entity_Main_Code"))

            Else
                cboPercentageShareHolding.Text = ""
                cboPercentageShareHolding.Enabled = False

            End If

        End If

    End Sub

    ''' <summary>
    ''' Formats the shareholding list only for the associate and JV codes: it hides the investing
    ''' company, percentage and row number columns and heads the date column "Date".
    ''' </summary>
    Private Sub cboPercentageShareHolding_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPercentageShareHolding.DataCompleteBinding
        ' The > "" comparison holds for any non-empty code, so nothing is changed when no type is
        ' chosen.
        If clsExtended.IsDBStrNull(cboType.Text("Code")) > "" Then

            Select Case cboType.Text("Code")
                Case "W_ProcessAssociate_piecemeal", "W_ProcessAssociate", "W_ProcessAssociateDisposal", "W_ProcessJVEquity"
                    With cboPercentageShareHolding.frmLookUpDGV.dgvLookUp
                        ' The hidden column can still be read: Generate takes InvestingCompanyCode
                        ' from the selected row for the piecemeal schedule.
                        .Columns("InvestingCompanyCode").Visible = False
                        .Columns("Percentage / No Share Purchased").Visible = False
                        .Columns("RowNo").Visible = False
                        .Columns("TrxDate").HeaderText = "Date"
                    End With
            End Select
        End If


    End Sub


#End Region

#Region " DataGridView Event "
    ''' <summary>
    ''' Add on the summary tab starts a new record: it resets the form and key, selects the default
    ''' period with its end date, and opens the details tab with nothing marked modified.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        Dim PeroidEndDate As String = ""

        ' Clear form
        pclsTrxMIAsscociatesSchedule.gf_ClearForm(Me)
        sFinGoodwillCode = ""
        ' A new record has nothing stored to delete.
        iDeleteDirty = 0

        ' Initialize Form
        pclsTrxMIAsscociatesSchedule.gf_IntializeForm(dgvSummary, cboEntity, cboGroup, cboType _
                                        , cboPeriod, lblPeriod, dgResult, chkIsGroup)

        ' Clear form
        Call clearForm()
        ' Get end period date
        pclsTrxGoodwillExchangeReserve.gf_RetrieveRecord(PeroidEndDate)
        ' The value filled into PeroidEndDate is used as the Fin_Period_Code that selects the
        ' default period.
        cboPeriod.ReturnID(clsExtended.IsDBNumberNothing(PeroidEndDate), "Fin_Period_Code")
        dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")

        ' Set focus
        cboType.Focus()

        ' The resets above raise change handlers that mark edits and regeneration, so both flags
        ' are cleared last.
        mblnDirty = clsData.Modified.Unchange
        blnRecal = False

        tabInfomation.SelectTab("tabpDetails")
    End Sub

    ''' <summary>
    ''' Opens the double-clicked summary row. Its row index and the current filter text are kept for
    ''' later navigation and for reapplying the filter, and the first cell supplies the record key.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick

        ' With no rows, CurrentRow would be Nothing.
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub
        iCurRow = dgvSummary.dgvData.CurrentRow.Index

        lFilter = dgvSummary.lblFilter.Text
        sFinGoodwillCode = dgvSummary.dgvData.CurrentRow.Cells(0).Value

        ' The details tab opens only after a successful load; on failure the form stays on the
        ' summary and delete is treated as being on a new record.
        If RetrieveFormData() Then
            tabInfomation.SelectTab("tabpDetails")

            cboType.Focus()
            iDeleteDirty = 1
        Else
            iDeleteDirty = 0
        End If

        mblnDirty = clsData.Modified.Unchange
        blnRecal = False

    End Sub

#End Region

#Region " Private Method "
    ''' <summary>
    ''' Returns every generated value to zero, the totals and result to "0", and hides the
    ''' type-specific controls. It is called after gf_ClearForm and gf_IntializeForm in every reset
    ''' path, and by cboEntityGetFunction when no type is chosen.
    ''' </summary>
    Private Sub clearForm()

        ' pf_ClearFormDetail below can set blnRecal to True again through the radio-button
        ' handler, so callers that want it False assign it after this call.
        blnRecal = False
        numPercentage = 0
        intMICOACode = 0
        numMIAmt = 0
        numMIRate = 0
        numMIForexAmt = 0
        sAggregateCode = ""

        chkIsGroup.Visible = True
        chkIsGroup.Checked = False
        cboPercentageShareHolding.Enabled = True
        txtAggregateCode2.Text = ""
        txtRemarks.Text = ""
        pf_ClearFormDetail()
        txtTotalCredit.Text = "0"
        txtTotalDebit.Text = "0"
        txtResult.Text = "0"
        txtResult.Visible = True

    End Sub

    ''' <summary>
    ''' Hides and resets everything that only some schedules use. Unchecking a checked radio button
    ''' raises rbtnTransCatCheckedChanged, which may empty the journal grid and set blnRecal.
    ''' </summary>
    Private Sub pf_ClearFormDetail()
        lblCboAccount.Visible = False
        cboAccount.Text = ""
        cboAccount.Visible = False
        lblMinorityInterestPL.Visible = False
        cboMinorityInterestPL.Text = ""
        cboMinorityInterestPL.Visible = False
        lblTransType.Visible = False
        With rbtnAssociates
            .Checked = False
            .Visible = False
            .TabStop = False
        End With
        With rbtnJVEquity
            .Checked = False
            .Visible = False
            .TabStop = False
        End With
    End Sub
#End Region

#Region "Toolbar"
    ''' <summary>
    ''' Deletes the record on screen after the delete right, a confirmation that depends on
    ''' iDeleteDirty, and a record and period check by the goodwill schedule object all pass. After
    ''' a delete the form resets to a new record on the default period.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click

        With pclsTrxGoodwillScheduleMain
            If pclsTrxMIAsscociatesSchedule.gf_ValidateUserSecurities(False) Then
                'Fit for one click and two click
                If clsData.gf_DeleteInfo(iDeleteDirty, False) = Windows.Forms.DialogResult.Yes Then

                    ' Given the record key and period so the delete can be refused with a message
                    ' on the form.
                    If .gf_validateRecord(fMdiForm.ErrorProvider, sFinGoodwillCode, True, cboPeriod) Then
                        If .gf_DeleteRecord(sFinGoodwillCode, Me.Name) Then
                            .gf_ClearForm(Me)

                            'Initialize form
                            pclsTrxMIAsscociatesSchedule.gf_IntializeForm(dgvSummary, cboEntity, cboGroup, cboType _
                                                            , cboPeriod, lblPeriod, dgResult, chkIsGroup)

                            ' Clear form
                            Call clearForm()
                            ' Get end period date
                            Dim PeroidEndDate As String = ""
                            pclsTrxGoodwillExchangeReserve.gf_RetrieveRecord(PeroidEndDate)
                            cboPeriod.ReturnID(clsExtended.IsDBNumberNothing(PeroidEndDate), "Fin_Period_Code")
                            dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
                            ' Set focus
                            cboType.Focus()

                            tabInfomation.SelectTab("tabpDetails")

                            ' The reset above raises change handlers, so both flags are cleared
                            ' afterwards.
                            mblnDirty = clsData.Modified.Unchange
                            blnRecal = False
                        End If

                    End If

                End If

            End If
        End With

    End Sub

    ''' <summary>
    ''' Saves and closes. Security, form validation and the regeneration check must all pass before
    ''' gf_SaveRecord runs; any failure leaves the form open with its messages shown.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        Try

            fMdiForm.ErrorProvider.Clear()

            With pclsTrxMIAsscociatesSchedule
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, cboEntity, cboGroup, cboType _
                                    , cboPeriod, cboPercentageShareHolding _
                                    , cboAccount, cboMinorityInterestPL, dtpDate _
                                    , txtAggregateCode2, txtTotalDebit, txtTotalCredit, dgResult, txtResult, sFinGoodwillCode) Then

                        ' blnRecal tells the check whether inputs changed since the last completed
                        ' Generate; the Generate button is passed with it.
                        If pclsTrxGoodwillExchangeReserve.gf_Validate(fMdiForm.ErrorProvider, blnRecal, ImgbtnGenerate) Then

                            ' The generated numbers are saved with the controls and the radio
                            ' buttons, so they must come from the Generate run or the load that
                            ' filled the grid.
                            If .gf_SaveRecord(sFinGoodwillCode, cboType, cboPeriod _
                                             , cboEntity, cboGroup _
                                             , numPercentage, intMICOACode _
                                             , numMIAmt, numMIRate _
                                             , numMIForexAmt, txtRemarks _
                                             , txtAggregateCode2, dtpDate _
                                             , dgResult, cboPercentageShareHolding _
                                             , chkIsGroup _
                                             , rbtnAssociates, rbtnJVEquity _
                                             , Me.Name) Then

                                ' Cleared before Close, so the form is no longer seen as modified
                                ' while it closes.
                                mblnDirty = clsData.Modified.Unchange
                                Close()

                            End If
                        End If

                    End If


                End If

            End With

        Catch ex As Exception
            ' Errors are reported and the form stays open with its edits.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Saves, then resets to a blank new record on the default period, so several records can be
    ''' entered one after another.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try

            fMdiForm.ErrorProvider.Clear()

            With pclsTrxMIAsscociatesSchedule
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, cboEntity, cboGroup, cboType _
                                    , cboPeriod, cboPercentageShareHolding _
                                    , cboAccount, cboMinorityInterestPL, dtpDate _
                                    , txtAggregateCode2, txtTotalDebit, txtTotalCredit, dgResult, txtResult, sFinGoodwillCode) Then

                        If pclsTrxGoodwillExchangeReserve.gf_Validate(fMdiForm.ErrorProvider, blnRecal, ImgbtnGenerate) Then

                            If .gf_SaveRecord(sFinGoodwillCode, cboType, cboPeriod _
                                             , cboEntity, cboGroup _
                                             , numPercentage, intMICOACode _
                                             , numMIAmt, numMIRate _
                                             , numMIForexAmt, txtRemarks _
                                             , txtAggregateCode2, dtpDate _
                                             , dgResult, cboPercentageShareHolding _
                                             , chkIsGroup _
                                             , rbtnAssociates, rbtnJVEquity _
                                             , Me.Name) Then
                                ' Clear form
                                .gf_ClearForm(Me)
                                ' Cleared so the form no longer points at the record just saved.
                                sFinGoodwillCode = ""
                                ' Initialize Form
                                .gf_IntializeForm(dgvSummary, cboEntity, cboGroup, cboType _
                                                                , cboPeriod, lblPeriod, dgResult, chkIsGroup)
                                ' Clear form
                                Call clearForm()
                                ' Get end period date
                                Dim PeroidEndDate As String = ""
                                pclsTrxGoodwillExchangeReserve.gf_RetrieveRecord(PeroidEndDate)
                                cboPeriod.ReturnID(clsExtended.IsDBNumberNothing(PeroidEndDate), "Fin_Period_Code")
                                dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
                                ' Set focus
                                cboType.Focus()

                                tabInfomation.SelectTab("tabpDetails")

                                ' The blank form has no stored record to delete.
                                iDeleteDirty = 0
                                mblnDirty = clsData.Modified.Unchange
                            End If
                        End If

                    End If

                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Close button handler.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        ' Set while the close prompt runs, so the details tab's Leave handler does not ask a
        ' second time.
        iClickTime = 1

        ' Answering Yes saves and closes. The flags are cleared only after No, so after Cancel or
        ' a failed save the form stays open with its edits still marked.
        Dim dlgAnswer As DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgAnswer = Windows.Forms.DialogResult.Yes Then
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgAnswer = Windows.Forms.DialogResult.No Then
            mblnDirty = clsData.Modified.Unchange
            ' Set flag
            blnRecal = False
        End If
        ' Back to 0 so a later tab change prompts again, for example after Cancel leaves the form
        ' open.
        iClickTime = 0
    End Sub

    ''' <summary>
    ''' Moves to the previous summary row. When the navigation prompt answers Yes, the current
    ''' record must pass every save gate first, and a failed save keeps the form where it is. Any
    ''' other answer drops the edits and moves at once. Either way the form is reset before
    ''' NavigateUp loads the neighbouring row.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click

        fMdiForm.ErrorProvider.Clear()
        With pclsTrxMIAsscociatesSchedule
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, cboEntity, cboGroup, cboType _
                                    , cboPeriod, cboPercentageShareHolding _
                                    , cboAccount, cboMinorityInterestPL, dtpDate _
                                    , txtAggregateCode2, txtTotalDebit, txtTotalCredit, dgResult, txtResult, sFinGoodwillCode) Then

                        If pclsTrxGoodwillExchangeReserve.gf_Validate(fMdiForm.ErrorProvider, blnRecal, ImgbtnGenerate) Then

                            If .gf_SaveRecord(sFinGoodwillCode, cboType, cboPeriod _
                                             , cboEntity, cboGroup _
                                             , numPercentage, intMICOACode _
                                             , numMIAmt, numMIRate _
                                             , numMIForexAmt, txtRemarks _
                                             , txtAggregateCode2, dtpDate _
                                             , dgResult, cboPercentageShareHolding _
                                             , chkIsGroup _
                                             , rbtnAssociates, rbtnJVEquity _
                                             , Me.Name) Then

                                ' Clear form
                                .gf_ClearForm(Me)

                                'Initialize form
                                .gf_IntializeForm(dgvSummary, cboEntity, cboGroup, cboType _
                                                                , cboPeriod, lblPeriod, dgResult, chkIsGroup)

                                ' Clears generated values before the neighbouring record is
                                ' loaded, so none of the saved record's values carry over.
                                Call clearForm()

                                NavigateUp()
                                cboType.Focus()
                                ' The record now on screen is a stored one, so delete treats it as
                                ' existing.
                                iDeleteDirty = 1
                                mblnDirty = clsData.Modified.Unchange

                                tabInfomation.SelectTab("tabpDetails")

                            End If

                        End If

                    End If

                End If
            Else

                ' Clear form
                .gf_ClearForm(Me)

                'Initialize form
                .gf_IntializeForm(dgvSummary, cboEntity, cboGroup, cboType _
                                                , cboPeriod, lblPeriod, dgResult, chkIsGroup)

                ' Discard path: nothing is saved, and the reset runs before the move as in the
                ' save path.
                Call clearForm()
                NavigateUp()
                cboEntity.Focus()
                iDeleteDirty = 1
                mblnDirty = clsData.Modified.Unchange

                tabInfomation.SelectTab("tabpDetails")

            End If

        End With

    End Sub
    ''' <summary>
    ''' Moves to the next summary row, with the same save-or-discard flow as moving up.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click

        fMdiForm.ErrorProvider.Clear()
        With pclsTrxMIAsscociatesSchedule
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then

                    If .gf_Validate(fMdiForm.ErrorProvider, cboEntity, cboGroup, cboType _
                                    , cboPeriod, cboPercentageShareHolding _
                                    , cboAccount, cboMinorityInterestPL, dtpDate _
                                    , txtAggregateCode2, txtTotalDebit, txtTotalCredit, dgResult, txtResult, sFinGoodwillCode) Then

                        If pclsTrxGoodwillExchangeReserve.gf_Validate(fMdiForm.ErrorProvider, blnRecal, ImgbtnGenerate) Then

                            If .gf_SaveRecord(sFinGoodwillCode, cboType, cboPeriod _
                                             , cboEntity, cboGroup _
                                             , numPercentage, intMICOACode _
                                             , numMIAmt, numMIRate _
                                             , numMIForexAmt, txtRemarks _
                                             , txtAggregateCode2, dtpDate _
                                             , dgResult, cboPercentageShareHolding _
                                             , chkIsGroup _
                                             , rbtnAssociates, rbtnJVEquity _
                                             , Me.Name) Then

                                ' Clear form
                                .gf_ClearForm(Me)

                                'Initialize form
                                .gf_IntializeForm(dgvSummary, cboEntity, cboGroup, cboType _
                                                                , cboPeriod, lblPeriod, dgResult, chkIsGroup)

                                Call clearForm()

                                NavigateDown()
                                cboType.Focus()
                                iDeleteDirty = 1
                                mblnDirty = clsData.Modified.Unchange

                                tabInfomation.SelectTab("tabpDetails")

                            End If

                        End If

                    End If

                End If

            Else

                ' Clear form
                .gf_ClearForm(Me)

                'Initialize form
                .gf_IntializeForm(dgvSummary, cboEntity, cboGroup, cboType _
                                                , cboPeriod, lblPeriod, dgResult, chkIsGroup)

                Call clearForm()
                NavigateDown()
                cboEntity.Focus()
                iDeleteDirty = 1
                mblnDirty = clsData.Modified.Unchange

                tabInfomation.SelectTab("tabpDetails")

            End If
        End With

    End Sub

    ''' <summary>
    ''' Prints the saved record: it needs view rights, a stored key and a valid entity, type and
    ''' period. The report variant follows group mode, and only the single-entity report receives
    ''' the group.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnPrint_Click() Handles tlbBsForm.ToolBarbtnPrint_Click
        Try

            'Security Checking On Print
            If clsData.gf_ValidateViewOnlyForm("GoodwillMonthly", clsData.UserGroupId) Then
                ' An unsaved record has no key to report on, so the message is shown on the entity
                ' lookup.
                If sFinGoodwillCode = "" Then
                    fMdiForm.ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidViewReport"))
                    Exit Sub
                End If

                If pclsTrxMIAsscociatesSchedule.gf_Validate(fMdiForm.ErrorProvider, cboEntity, cboType, cboPeriod) = False Then
                    Exit Sub
                End If

                With pclsGWMontly
                    If chkIsGroup.Checked = False Then
                        .gf_ProcessReport(fMdiForm.ErrorProvider, mdiMain, New MelbeTor.Rpt_Container, cboPeriod, cboType, cboEntity, cboGroup)
                    Else

                        .gf_ProcessReportGroup(fMdiForm.ErrorProvider, mdiMain, New MelbeTor.Rpt_Container, cboPeriod, cboType, cboEntity)
                    End If
                End With

            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
#End Region

    '***************************************************************************
    '// Wizard Event
#Region " Event "

    ''' <summary>
    ''' Switching to the summary tab, index 0, throws away the details and resets to a new record,
    ''' then reapplies the captured filter to the summary table. Switching to the details tab only
    ''' focuses the type, clears both flags and captures the current filter text.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        Dim PeroidEndDate As String = ""
        Dim iColIndex As Integer

        If tabInfomation.SelectedIndex = 0 Then

            ' Clear form
            With pclsTrxMIAsscociatesSchedule
                .gf_ClearForm(Me)
                ' Clear form
                sFinGoodwillCode = ""
                'Initialize form
                .gf_IntializeForm(dgvSummary, cboEntity, cboGroup, cboType _
                                                , cboPeriod, lblPeriod, dgResult, chkIsGroup)


                Call clearForm()

                ' Get end period date
                pclsTrxGoodwillExchangeReserve.gf_RetrieveRecord(PeroidEndDate)
                cboPeriod.ReturnID(clsExtended.IsDBNumberNothing(PeroidEndDate), "Fin_Period_Code")
                dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
            End With


            fMdiForm.ErrorProvider.Clear()
            mblnDirty = clsData.Modified.Unchange
            blnRecal = False
            iDeleteDirty = 0

            ' ".........." is taken as no filter, the same as empty text.
            If lFilter = "" Or lFilter = ".........." Then
                Exit Sub
            Else
                dtTable = CType(dgvSummary.dgvData.DataSource, DataTable)
                Dim sRowFilter As String = dtTable.DefaultView.RowFilter
                ' Searches the columns from the second to the one before last for the filter text.
                ' Each string column gets a Like '%text%' row filter, with quotes doubled and [, *
                ' and % bracketed so they match literally; for example a%b becomes Like '%a[%]b%'.
                ' The first column with a positive MaxLength and at least one matching row is
                ' bound to the grid and ends the search.
                For iColIndex = 1 To (dtTable.Columns.Count - 2)
                    If dtTable.Columns.Item(iColIndex).DataType.Equals(GetType(System.String)) Then
                        dtTable.DefaultView.RowFilter = "" + dtTable.Columns.Item(iColIndex).ColumnName + " Like '%" + lFilter.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]") + "%'"
                    End If
                    If (dtTable.Columns.Item(iColIndex).MaxLength > 0) Then
                        If dtTable.DefaultView.Count > 0 Then
                            dgvSummary.dgvData.DataSource = dtTable
                            Exit For
                        End If
                    End If

                Next
                ' If no column matched, the loop ends one past its last index: with 5 columns it
                ' runs 1 to 3 and leaves iColIndex at 4, so the earlier row filter is restored.
                If iColIndex > dtTable.Columns.Count - 2 Then dtTable.DefaultView.RowFilter = sRowFilter

            End If

        Else
            cboType.Focus()

            mblnDirty = clsData.Modified.Unchange
            blnRecal = False

            lFilter = dgvSummary.lblFilter.Text
        End If

    End Sub

    ''' <summary>
    ''' Leaving the details tab for the tab strip offers to save: Yes runs Save &amp; New, and any
    ''' other answer resets to a blank new record. Nothing happens while the form is closing, when
    ''' iClickTime is 1.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave

        Dim PeroidEndDate As String = ""
        fMdiForm.ErrorProvider.Clear()

        If iClickTime = 1 Then
            Exit Sub
        End If

        ' Only a leave that moves focus to the tab strip is handled; focus moving anywhere else
        ' does nothing.
        If tabInfomation.Focused Then

            With pclsTrxMIAsscociatesSchedule
                If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                    Call tlbBsForm_ToolBarbtnSaveNNew_Click()
                Else

                    ' Clear form
                    .gf_ClearForm(Me)
                    sFinGoodwillCode = ""
                    'Initialize form
                    .gf_IntializeForm(dgvSummary, cboEntity, cboGroup, cboType _
                                                    , cboPeriod, lblPeriod, dgResult, chkIsGroup)

                    Call clearForm()

                    ' Get end period date
                    pclsTrxGoodwillExchangeReserve.gf_RetrieveRecord(PeroidEndDate)
                    cboPeriod.ReturnID(clsExtended.IsDBNumberNothing(PeroidEndDate), "Fin_Period_Code")
                    dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
                    mblnDirty = clsData.Modified.Unchange
                    blnRecal = False
                    iDeleteDirty = 0
                End If

            End With

        End If

    End Sub

    ''' <summary>
    ''' Remarks and aggregate code only mark the form modified; they are not journal inputs, so
    ''' blnRecal is left unchanged.
    ''' </summary>
    Private Sub textBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRemarks.TextChanged, txtAggregateCode2.TextChanged
        fMdiForm.ErrorProvider.Clear()
        mblnDirty = clsData.Modified.Modify
    End Sub

    ''' <summary>
    ''' Builds the journal for the chosen schedule. It checks the batch-process right and the
    ''' selections, marks the form modified, empties the grid and zeroes the generated values, then
    ''' dispatches on the type code. The two minority-interest codes call their own journal classes,
    ''' and every associate or JV code fetches three account lookups, generates, then reads back
    ''' totals and values through gf_RetrieveRecord. blnRecal is cleared only when the whole run
    ''' completes.
    ''' </summary>
    Private Sub ImgbtnGenerate_Click(ByVal sender As System.Object) Handles ImgbtnGenerate.Click

        Dim lstrSupportingSchedule As String

        Try
            fMdiForm.ErrorProvider.Clear()
            With pclsTrxMIAsscociatesSchedule

                If .gf_ValidateBatchProcessUserSecurities() = False Then Exit Sub

                ' The eight-control overload checks only the inputs the generation needs; dates,
                ' totals and remarks are checked at save.
                If .gf_Validate(fMdiForm.ErrorProvider, cboEntity, cboGroup, cboType _
                                , cboPeriod, cboPercentageShareHolding _
                                , cboAccount _
                                , cboMinorityInterestPL _
                                ) = False Then Exit Sub
            End With

            ' Generating replaces the journal, so the record counts as modified even if no field
            ' was typed in.
            mblnDirty = clsData.Modified.Modify

            pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity, Nothing, Nothing, 0, "", "")

            'Initalize Value for next journeal
            intMICOACode = 0
            numMIAmt = 0
            numMIRate = 0
            numMIForexAmt = 0
            numPercentage = 0

            ' Read through IsDBStrNull, so a missing code compares as text and falls to the final
            ' branch.
            lstrSupportingSchedule = clsExtended.IsDBStrNull(cboType.Text("Code"))

            If lstrSupportingSchedule = "W_MIForeignExchangeReserve" Then

                ' The schedule class writes totals into these scratch boxes; only their text is
                ' copied to the form.
                Dim ltxtTotalDebit As New FMerge_TextBox
                Dim ltxtTotalCredit As New FMerge_TextBox

                pclsWMIForeignExchangeReserve.gf_Generate_Journal(dgResult _
                                                                , cboAccount _
                                                                , cboEntity _
                                                                , cboPeriod _
                                                                , ltxtTotalDebit _
                                                                , ltxtTotalCredit _
                                                                , cboPercentageShareHolding _
                                                                , numPercentage _
                                                                , intMICOACode _
                                                                , numMIAmt _
                                                                , numMIRate _
                                                                , numMIForexAmt _
                                                                , chkIsGroup)

                'Display With Debit & Credit Column
                txtTotalDebit.Text = ltxtTotalDebit.Text
                txtTotalCredit.Text = ltxtTotalCredit.Text

            ElseIf lstrSupportingSchedule = "W_MinorityInterestShareofProfit" Then

                Dim ltxtTotalDebit As New FMerge_TextBox
                Dim ltxtTotalCredit As New FMerge_TextBox

                With pclsWMinorityInterestShareofProfit
                    .gf_Generate_Journal(dgResult _
                                        , cboMinorityInterestPL _
                                        , cboAccount _
                                        , cboEntity _
                                        , cboPeriod _
                                        , ltxtTotalDebit _
                                        , ltxtTotalCredit _
                                        , cboPercentageShareHolding _
                                        , intMICOACode _
                                        , numMIAmt _
                                        , numMIRate _
                                        , numMIForexAmt _
                                        , numPercentage _
                                        , chkIsGroup)
                End With

                'Display With Debit & Credit Column
                txtTotalDebit.Text = ltxtTotalDebit.Text
                txtTotalCredit.Text = ltxtTotalCredit.Text

            ElseIf lstrSupportingSchedule = "W_ProcessAssociate_piecemeal" Then
                Dim AggregateCode As String = ""

                sAggregateCode = ""
                ' The three lookups are filled by gf_IntializeForm from the Associates/JV choice;
                ' all three must hold an account or the run stops with a message.
                Dim clsAssociate_piecemeal_Costco As New FMerge_LookUp
                Dim clsAssociate_piecemeal_OBTB As New FMerge_LookUp
                Dim clsAssociate_piecemeal_Exchangecodes As New FMerge_LookUp

                With pclsWProcessAssociate
                    .gf_IntializeForm(rbtnAssociates.Checked, clsAssociate_piecemeal_Costco, clsAssociate_piecemeal_OBTB, clsAssociate_piecemeal_Exchangecodes)

                    If clsAssociate_piecemeal_Costco.Text.Trim = "" Or _
                        clsAssociate_piecemeal_OBTB.Text.Trim = "" Or _
                        clsAssociate_piecemeal_Exchangecodes.Text.Trim = "" Then

                        Dim strErrorMsg As String = ""

                        ' The message names the missing setup for whichever of Associates or JV is
                        ' selected.
                        If rbtnAssociates.Checked Then
                            strErrorMsg = clsError.resourcesError.GetString("MissingAssociatesCOA")
                        Else
                            strErrorMsg = clsError.resourcesError.GetString("MissingJVEquityCOA")
                        End If

                        fMdiForm.ErrorProvider.SetError(cboEntity, strErrorMsg)
                        ' The lookups are created per run, so they are disposed on the early exit
                        ' as well as after generating.
                        clsAssociate_piecemeal_Costco.Dispose()
                        clsAssociate_piecemeal_OBTB.Dispose()
                        clsAssociate_piecemeal_Exchangecodes.Dispose()

                        Exit Sub
                    End If
                End With
                ' Piecemeal also passes the investing company of the selected shareholding row,
                ' read from its hidden column.
                pclsWProcessAssociatePiecemeal.gf_GenerateJournal(cboEntity _
                                        , cboGroup _
                                        , dtpDate _
                                        , cboPercentageShareHolding.Text _
                                        , cboPercentageShareHolding.Text("InvestingCompanyCode") _
                                        , clsAssociate_piecemeal_Costco _
                                        , clsAssociate_piecemeal_OBTB _
                                        , clsAssociate_piecemeal_Exchangecodes, dgResult, True)

                clsAssociate_piecemeal_Costco.Dispose()
                clsAssociate_piecemeal_OBTB.Dispose()
                clsAssociate_piecemeal_Exchangecodes.Dispose()

                ' Reads back the totals, the result and the numeric fields from the generated
                ' grid, using the Associates choice.
                pclsTrxMIAsscociatesSchedule.gf_RetrieveRecord(lstrSupportingSchedule, intMICOACode, dgResult, numMIAmt, numMIRate, numMIForexAmt, txtTotalDebit, txtTotalCredit, txtResult, rbtnAssociates.Checked)

                ' The shareholding is stored as a fraction, so "25" becomes 0.25.
                numPercentage = clsExtended.IsDBNumberNull(cboPercentageShareHolding.Text) / 100

            ElseIf lstrSupportingSchedule = "W_ProcessAssociateDisposal" Then

                sAggregateCode = ""

                Dim clsAssociate_Disposal_Costco As New FMerge_LookUp
                Dim clsAssociate_Disposal_OBTB As New FMerge_LookUp
                Dim clsAssociate_Disposal_Exchangecodes As New FMerge_LookUp
                With pclsWProcessAssociate
                    .gf_IntializeForm(rbtnAssociates.Checked, clsAssociate_Disposal_Costco, clsAssociate_Disposal_OBTB, clsAssociate_Disposal_Exchangecodes)

                    If clsAssociate_Disposal_Costco.Text.Trim = "" Or _
                        clsAssociate_Disposal_OBTB.Text.Trim = "" Or _
                        clsAssociate_Disposal_Exchangecodes.Text.Trim = "" Then

                        Dim strErrorMsg As String = ""

                        If rbtnAssociates.Checked Then
                            strErrorMsg = clsError.resourcesError.GetString("MissingAssociatesCOA")
                        Else
                            strErrorMsg = clsError.resourcesError.GetString("MissingJVEquityCOA")
                        End If

                        fMdiForm.ErrorProvider.SetError(cboEntity, strErrorMsg)
                        clsAssociate_Disposal_Costco.Dispose()
                        clsAssociate_Disposal_OBTB.Dispose()
                        clsAssociate_Disposal_Exchangecodes.Dispose()

                        Exit Sub
                    End If
                End With
                pclsWProcessAssociateDisposal.gf_GenerateJournal(cboEntity _
                                                                , cboGroup _
                                                                , dtpDate _
                                                                , cboPercentageShareHolding.Text _
                                                                , clsAssociate_Disposal_Costco, clsAssociate_Disposal_OBTB, clsAssociate_Disposal_Exchangecodes, dgResult, True)

                clsAssociate_Disposal_Costco.Dispose()
                clsAssociate_Disposal_OBTB.Dispose()
                clsAssociate_Disposal_Exchangecodes.Dispose()

                pclsTrxMIAsscociatesSchedule.gf_RetrieveRecord(lstrSupportingSchedule, intMICOACode, dgResult, numMIAmt, numMIRate, numMIForexAmt, txtTotalDebit, txtTotalCredit, txtResult, rbtnAssociates.Checked)
                numPercentage = clsExtended.IsDBNumberNull(cboPercentageShareHolding.Text) / 100

            Else


                ' Only this final branch validates the period against the date before generating.
                If pclsTrxGoodwillExchangeReserve.gf_Validate(fMdiForm.ErrorProvider, cboPeriod, dtpDate) = False Then Exit Sub

                sAggregateCode = ""
                Dim clsAssociate_Costco As New FMerge_LookUp
                Dim clsAssociate_OBTB As New FMerge_LookUp
                Dim clsAssociate_Exchangecodes As New FMerge_LookUp

                ' Only "W_ProcessAssociate" counts as associate accounts here; every other code
                ' reaching this branch uses the JV equity accounts and message.
                Dim blnIsProcessAssociate As Boolean

                If lstrSupportingSchedule = "W_ProcessAssociate" Then
                    blnIsProcessAssociate = True
                Else
                    blnIsProcessAssociate = False
                End If

                pclsWProcessAssociate.gf_IntializeForm(blnIsProcessAssociate, clsAssociate_Costco, clsAssociate_OBTB, clsAssociate_Exchangecodes)

                If clsAssociate_Costco.Text.Trim = "" Or _
                    clsAssociate_OBTB.Text.Trim = "" Or _
                    clsAssociate_Exchangecodes.Text.Trim = "" Then

                    Dim strErrorMsg As String = ""
                    If lstrSupportingSchedule = "W_ProcessAssociate" Then
                        strErrorMsg = clsError.resourcesError.GetString("MissingAssociatesCOA")
                    Else
                        strErrorMsg = clsError.resourcesError.GetString("MissingJVEquityCOA")
                    End If

                    fMdiForm.ErrorProvider.SetError(cboEntity, strErrorMsg)
                    clsAssociate_Costco.Dispose()
                    clsAssociate_OBTB.Dispose()
                    clsAssociate_Exchangecodes.Dispose()

                    Exit Sub
                End If

                pclsWProcessAssociate.gf_GenerateJournal(cboEntity _
                                        , cboGroup _
                                        , dtpDate _
                                        , cboPercentageShareHolding.Text _
                                        , clsAssociate_Costco, clsAssociate_OBTB, clsAssociate_Exchangecodes, dgResult, True, False)

                clsAssociate_Costco.Dispose()
                clsAssociate_OBTB.Dispose()
                clsAssociate_Exchangecodes.Dispose()

                pclsTrxMIAsscociatesSchedule.gf_RetrieveRecord(lstrSupportingSchedule, intMICOACode, dgResult, numMIAmt, numMIRate, numMIForexAmt, txtTotalDebit, txtTotalCredit, txtResult, blnIsProcessAssociate)
                numPercentage = clsExtended.IsDBNumberNull(cboPercentageShareHolding.Text) / 100

            End If

            ' The result box shows the forex amount produced by the generation, formatted.
            txtResult.Text = clsExtended.FormatNumber(numMIForexAmt, False)

            ' Keeps the blank placeholder row when the generation produced no lines.
            If dgResult.Rows.Count = 0 Then
                dgResult.Rows.Add()
            End If

            dgResult.Columns("Forex_Debit").Visible = False
            dgResult.Columns("Forex_Credit").Visible = False
            dgResult.Columns("Rate").Visible = False

            ' Reached only after a full run, so an early exit or an exception leaves blnRecal as
            ' it was.
            blnRecal = False
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the record named by sFinGoodwillCode into every control and into the generated-value
    ''' fields. It returns False when the load reports failure or throws, and no error message is
    ''' shown.
    ''' </summary>
    Private Function RetrieveFormData() As Boolean
        Try
            RetrieveFormData = True
            If pclsTrxMIAsscociatesSchedule.gf_RetrieveRecord(sFinGoodwillCode, dgvSummary, cboEntity, cboGroup, cboType, cboPeriod, lblPeriod, dgResult _
                                                                , cboPercentageShareHolding, numPercentage, intMICOACode, numMIAmt _
                                                                , numMIRate, numMIForexAmt, txtRemarks, txtAggregateCode2, cboAccount, cboMinorityInterestPL _
                                                                , dtpDate, txtTotalDebit, txtTotalCredit, txtResult _
                                                                , chkIsGroup, rbtnAssociates, rbtnJVEquity) = False Then
                RetrieveFormData = False
            End If

        Catch ex As Exception
            RetrieveFormData = False
        End Try

    End Function
#End Region

    ''' <summary>
    ''' Loads the row above iCurRow. On failure the previous key is put back and iCurRow is not
    ''' changed; for example iCurRow 3 loads row 2 and becomes 2, and at 0 nothing happens.
    ''' Exceptions are swallowed, leaving the form as the caller's reset left it.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            If iCurRow > 0 Then
                Dim sPrevCode As String = sFinGoodwillCode
                sFinGoodwillCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value
                If RetrieveFormData() = False Then
                    sFinGoodwillCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = clsData.Modified.Unchange
                ' Set flags
                blnRecal = False
                iCurRow -= 1
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads the row below iCurRow while one exists; with 5 rows, iCurRow 4 stays put. Failure
    ''' handling is the same as for moving up.
    ''' </summary>
    Private Sub NavigateDown()
        Try
            If iCurRow < (dgvSummary.dgvData.Rows.Count - 1) Then
                Dim sPrevCode As String = sFinGoodwillCode
                sFinGoodwillCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value
                If RetrieveFormData() = False Then
                    sFinGoodwillCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = clsData.Modified.Unchange
                ' Set flags
                blnRecal = False
                iCurRow += 1
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Switching group mode reloads the entity source and the type list for that mode and blanks
    ''' entity and group, which runs their change handlers. The label reads "Sub Group" in group
    ''' mode.
    ''' </summary>
    Private Sub chkIsGroup_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIsGroup.CheckedChanged
        With pclsTrxMIAsscociatesSchedule
            .gf_InitializeCboEntity(chkIsGroup, cboEntity)
            cboEntity.Text = ""
            cboGroup.Text = ""

            Call .gf_InitializeCboType(chkIsGroup, cboType)
        End With
        If chkIsGroup.Checked = False Then
            lblEntity.Text = "Entity"
        Else
            lblEntity.Text = "Sub Group"
        End If

    End Sub

    ''' <summary>
    ''' A switch between the two buttons raises CheckedChanged on each of them, so the reset below
    ''' runs once for each.
    ''' </summary>
    Private Sub rbtnAssociates_CheckedChanged(sender As Object, e As EventArgs) Handles rbtnAssociates.CheckedChanged
        Call rbtnTransCatCheckedChanged()
    End Sub

    Private Sub rbtnJVEquity_CheckedChanged(sender As Object, e As EventArgs) Handles rbtnJVEquity.CheckedChanged
        Call rbtnTransCatCheckedChanged()
    End Sub

    ''' <summary>
    ''' Changing between Associates and JV makes any generated journal stale, so a grid with rows is
    ''' emptied, the totals go to "0" and regeneration is required. After cboEntityGetFunction the
    ''' grid holds its blank row, so this reset runs then too.
    ''' </summary>
    Private Sub rbtnTransCatCheckedChanged()

        If dgResult.Rows.Count > 0 Then
            pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity, Nothing, Nothing, 0, "", "")
            dgResult.Columns("Forex_Debit").Visible = False
            dgResult.Columns("Forex_Credit").Visible = False
            dgResult.Columns("Rate").Visible = False


            txtTotalCredit.Text = "0"
            txtTotalDebit.Text = "0"
            txtResult.Text = "0"
            blnRecal = True
        End If

    End Sub
End Class
