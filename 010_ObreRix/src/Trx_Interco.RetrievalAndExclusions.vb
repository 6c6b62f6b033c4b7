' Loads a saved rule into the form, resets the form for a new rule, and builds the matched account
' pairs that are shown on dgCOA. Opening a row of dgvSummary calls ClearForm and clearDataTable,
' then RetrieveFormData fills the controls, ticks entity rows and refills the selection, ledger,
' exclusion and journal grids plus dtCOA and dtCOAContra. The entities ticked on dgDetailEntry and
' the accounts on dgCOASelect and dgCOALedger feed btnAutoGen_Click, which rebuilds both tables,
' removes the pairs listed on dgCOAExclude and shows the rest. The handlers share the form fields
' sInterCoCode, sInterCoCopyCode, DeleteDirty, bIsFormLoad and mblnDirty. clearDataTable must run
' before any row is added to dtCOA or dtCOAContra, because it is what gives them their columns.
Imports DrateTix
Imports FMergeBusiness
Partial Public Class Trx_Interco
    Inherits bsForm

    ''' <summary>
    ''' gf_ValidateUserSecurities checks the save right when True and the delete right when False.
    ''' </summary>
    Private Const ADD_BTN_SECURITY_CAPTION As Boolean = True

#Region "DGSummary_Event"

    ''' <summary>
    ''' Prepares the form for a new rule. bIsFormLoad is raised while ClearForm and clearDataTable
    ''' reset the controls and rebuild the pair tables, so handlers that read the flag treat these
    ''' changes as programmatic.
    ''' </summary>
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ' Blank codes mean the next save creates a new rule rather than updating or copying one.
        sInterCoCode = ""
        ' DeleteDirty is 0 for a new rule and 1 once a saved rule is open; the delete button
        ' passes it to gf_DeleteInfo.
        DeleteDirty = 0
        sInterCoCopyCode = ""
        bIsFormLoad = True

        Me.ClearForm()
        ' The pair tables get their columns again here, which btnAutoGen_Click and
        ' ps_RetrieveCOATable need before they add rows.
        Call clearDataTable()

        Me.tabInfomation.SelectTab("tabpDetails")
        Me.TabEntityCOASelection.SelectTab("TabpSetting")
        Me.chkShowAll.Checked = True
        bIsFormLoad = False

        txtIntercoDesc.Focus()
        Me.chkLockUnselect.Checked = True
        ' Reset last, after the programmatic changes above.
        mblnDirty = clsData.Modified.No
    End Sub

    ''' <summary>
    ''' Opens the clicked saved rule. An empty grid does nothing. Otherwise the row's
    ''' Fin_Interco_Code becomes sInterCoCode, the rule is loaded with bIsFormLoad raised,
    ''' DeleteDirty becomes 1 so the delete button treats a saved rule as open, and the dirty state
    ''' is reset last, after all the programmatic changes.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub

        ' The code is kept in the form field, which the delete button later passes to
        ' gf_ValidateDeleteRecord and gf_DeleteRecord.
        sInterCoCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_Interco_Code").Value
        ' Any pending copy code is dropped when a saved rule is opened.
        sInterCoCopyCode = ""
        bIsFormLoad = True
        Call RetrieveFormData(sInterCoCode)
        bIsFormLoad = False
        txtIntercoDesc.Focus()
        DeleteDirty = 1
        Me.chkLockUnselect.Checked = True
        ' Going through Summary first means Details is newly selected every time, even if it was
        ' already the open tab.
        Me.tabInfomation.SelectTab("tabpSummary")
        Me.tabInfomation.SelectTab("tabpDetails")
        Me.TabEntityCOASelection.SelectTab("TabpSetting")
        mblnDirty = clsData.Modified.No
    End Sub

#End Region

    ''' <summary>
    ''' Loads the saved rule sInterCoCode into the form, one retrieval per section: Main, Details,
    ''' DetailsCOASelect, ControlLedger, DetailsCOAExclude, DetailsCOA, DetailsLedgerCOA and
    ''' DetailsJournal. A section with no rows leaves its controls as ClearForm left them.
    ''' </summary>
    Private Sub RetrieveFormData(ByVal sInterCoCode As String)
        Dim ds_Existing As DataSet
        Dim row As DataGridViewRow
        Dim i As Integer

        ' Main is fetched before the form is cleared. A Nothing result still clears the form, then
        ' the Exit below skips every later section.
        ds_Existing = pclsTrxInterco.gf_RetrieveRecord(sInterCoCode, "Main")

        ClearForm()
        Call clearDataTable()

        If ds_Existing Is Nothing Then Exit Sub

        With ds_Existing
            If .Tables.Count > 0 Then
                If .Tables(0).Rows.Count > 0 Then
                    ' The grids are rebuilt before the saved selections are ticked on them.
                    pclsTrxInterco.gf_IntializeForm(dgDetailEntry, dgCOA, dgCOAJournal, dgCOASelect, dgCOAExclude, dgEntityExclude, dgCOALedger)

                    With .Tables(0).Rows(0)
                        txtIntercoDesc.Text = clsExtended.IsDBStrNull(.Item("Fin_Interco_Description"))
                        ' The investing company and the entity are both set from the saved row.
                        ' Their TextChanged handlers each clear the other box when given text and
                        ' rebuild the variance segment list.
                        cboInvestingCo.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_SubGroupCode")), "Fin_Entity_Main_Code")
                        cboEntity.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_EntityCode")), "Fin_Entity_Main_Code")
                        ' The percentage is shown exactly as stored, while the threshold goes
                        ' through FormatNumber.
                        numPercentage.Text = clsExtended.IsDBStrNull(.Item("Percentage"))

                        txtAggregate.Text = clsExtended.IsDBStrNull(.Item("AggregateCode"))
                        numTracehold.Text = clsExtended.FormatNumber(clsExtended.IsDBStrNull(.Item("Tracehold")))

                        ' A positive AggregateEntityCode means the aggregate is a single entity;
                        ' otherwise it is the group in AggregateGroupCode.
                        If clsExtended.IsDBNumberNull(.Item("AggregateEntityCode")) > 0 Then
                            ' chkIsGroup is set before the aggregate text, because its
                            ' CheckedChanged handler empties cboAggregate and rebuilds its list;
                            ' setting the text afterwards keeps the loaded value.
                            chkIsGroup.Checked = False
                            cboAggregate.Text = cboAggregate.ReturnID(clsExtended.IsDBStrNull(.Item("AggregateEntityCode")), "Fin_Entity_Main_Code")
                        Else
                            chkIsGroup.Checked = True
                            cboAggregate.Text = cboAggregate.ReturnID(clsExtended.IsDBStrNull(.Item("AggregateGroupCode")), "Fin_Entity_Main_Code")
                        End If

                        ' A flag column ticks its box when it is non-zero. Ticking these boxes
                        ' runs their CheckedChanged handlers, so the enabled states of the
                        ' reminder, segment and reversal boxes follow from the loaded values.
                        chkSegment.Checked = (clsExtended.IsDBNumberNull(.Item("CheckSegment")) <> 0)
                        ChkReminder.Checked = (clsExtended.IsDBNumberNull(.Item("CheckReminder")) <> 0)
                        chkAutoReversal.Checked = (clsExtended.IsDBNumberNull(.Item("CheckAutoReversal")) <> 0)
                        chkReclassType.Checked = (clsExtended.IsDBNumberNull(.Item("reclassType")) <> 0)

                        cboAllocateSegment.ReturnID(clsExtended.IsDBStrNull(.Item("AllocateOfSegment")), "ParameterID")
                        ' This must come after the investing company and entity are set, since
                        ' their TextChanged handlers empty the variance box and rebuild its list.
                        cboSegmentAllocateVariance.ReturnID(clsExtended.IsDBStrNull(.Item("AllocateSegmentVariance")), "Fin_Entity_Main_Code")

                        txtRemarks.Text = clsExtended.IsDBStrNull(.Item("Remarks"))
                        ' This overrides the True default that ClearForm set.
                        chkRevenueEntitySegment.Checked = (clsExtended.IsDBNumberNull(.Item("RevenueEntitySegment")) <> 0)
                    End With
                End If
            End If
        End With
        ds_Existing.Dispose()

        ' An EntityCode of "0" means the saved row is an entity reference, matched on the grid rows
        ' whose EntityReference is "Yes"; any other code is matched on rows marked "No".
        ds_Existing = pclsTrxInterco.gf_RetrieveRecord(sInterCoCode, "Details")
        If ds_Existing IsNot Nothing AndAlso ds_Existing.Tables.Count > 0 Then
            With ds_Existing.Tables(0)
                For i = 0 To .Rows.Count - 1
                    Dim sEntityCode As String
                    Dim sSelectCriteria As String
                    If clsExtended.IsDBStrNull(.Rows(i)("EntityCode")) <> "0" Then
                        sEntityCode = clsExtended.IsDBStrNull(.Rows(i)("EntityCode"))
                        sSelectCriteria = "No"
                    Else
                        sEntityCode = clsExtended.IsDBStrNull(.Rows(i)("EntityReferenceCode"))
                        sSelectCriteria = "Yes"
                    End If

                    ' Only the first grid row that matches both the code and the reference is
                    ' ticked. A saved row with no match in the grid is ignored.
                    For iIndex As Integer = 0 To dgDetailEntry.RowCount - 1
                        If clsExtended.IsDBStrNull(dgDetailEntry.Rows(iIndex).Cells("Fin_Entity_Main_Code").Value) = sEntityCode And _
                            clsExtended.IsDBStrNull(dgDetailEntry.Rows(iIndex).Cells("EntityReference").Value) = sSelectCriteria Then
                            dgDetailEntry.Rows(iIndex).Cells("Select").Value = True
                            Exit For
                        End If
                    Next
                Next
            End With
        End If

        ' Account selection: the Entity tag packs "code|reference".
        ds_Existing = pclsTrxInterco.gf_RetrieveRecord(sInterCoCode, "DetailsCOASelect")
        If ds_Existing IsNot Nothing AndAlso ds_Existing.Tables.Count > 0 Then
            With ds_Existing.Tables(0)
                If .Rows.Count > 0 Then
                    ' Rows.Add with a count appends that many blank rows. ClearForm has just
                    ' emptied this grid, so the new rows have indexes 0 to n-1, which the loop
                    ' then fills.
                    dgCOASelect.Rows.Add(.Rows.Count)
                    For i = 0 To .Rows.Count - 1
                        row = dgCOASelect.Rows(i)
                        row.Cells("Entity").Value = .Rows(i)("Description")
                        ' The tag holds "code|reference", which btnAutoGen_Click splits to find
                        ' the booking entity.
                        row.Cells("Entity").Tag = .Rows(i)("EntityCode")
                        row.Cells("AccountCode").Value = .Rows(i)("COA_Code")
                        row.Cells("AccountDesc").Value = .Rows(i)("Level4")
                        ' Both account cells carry Fin_COA_Code in their tag. A non-empty
                        ' AccountCode tag is what btnAutoGen_Click and the tab guard count as a
                        ' selected account.
                        row.Cells("AccountCode").Tag = .Rows(i)("Fin_COA_Code")
                        row.Cells("AccountDesc").Tag = .Rows(i)("Fin_COA_Code")
                    Next
                End If
            End With
        End If

        ' Control ledger accounts keep Fin_COA_Code in the AccCode tag. btnAutoGen_Click pairs
        ' each of them across the entities, and the tab guard checks the same tag.
        ds_Existing = pclsTrxInterco.gf_RetrieveRecord(sInterCoCode, "ControlLedger")
        If ds_Existing IsNot Nothing AndAlso ds_Existing.Tables.Count > 0 Then
            With ds_Existing.Tables(0)
                If .Rows.Count > 0 Then
                    dgCOALedger.Rows.Add(.Rows.Count)
                    For i = 0 To .Rows.Count - 1
                        row = dgCOALedger.Rows(i)
                        row.Cells("AccCode").Value = .Rows(i)("COA_Code")
                        row.Cells("AccDesc").Value = .Rows(i)("Level4")
                        row.Cells("AccCode").Tag = .Rows(i)("Fin_COA_Code")
                        row.Cells("AccDesc").Tag = .Rows(i)("Fin_COA_Code")
                    Next
                End If
            End With
        End If

        ' Exclusions: columns 0 first entity, 1 second entity, 2 account code, 3 description and 4
        ' the exclude-all check, which locks and greys the account cells.
        ds_Existing = pclsTrxInterco.gf_RetrieveRecord(sInterCoCode, "DetailsCOAExclude")
        If ds_Existing IsNot Nothing AndAlso ds_Existing.Tables.Count > 0 Then
            With ds_Existing.Tables(0)
                If .Rows.Count > 0 Then
                    dgCOAExclude.Rows.Add(.Rows.Count)
                    For i = 0 To .Rows.Count - 1
                        row = dgCOAExclude.Rows(i)
                        row.Cells(0).Value = .Rows(i)("DescEntityI")
                        row.Cells(1).Value = .Rows(i)("DescEntityII")
                        row.Cells(2).Value = clsExtended.IsDBStrNull(.Rows(i)("COA_Code"))
                        row.Cells(3).Value = clsExtended.IsDBStrNull(.Rows(i)("Level4"))

                        ' The entity tags are taken unchanged from EntityCodeI and EntityCodeII.
                        ' btnGenExclusion_Click writes the same cells as "code|reference".
                        row.Cells(0).Tag = .Rows(i)("EntityCodeI")
                        row.Cells(1).Tag = .Rows(i)("EntityCodeII")
                        row.Cells(2).Tag = clsExtended.IsDBNumberNull(.Rows(i)("Fin_COA_Code"))
                        row.Cells(3).Tag = clsExtended.IsDBNumberNull(.Rows(i)("Fin_COA_Code"))

                        row.Cells(4).Value = (clsExtended.IsDBNumberNull(.Rows(i)("ExcludeAllCode")) <> 0)
                        ' Unlike the end-edit handler, this only locks and greys the cells; the
                        ' account values loaded above are left in place.
                        Call ps_LockExcludeAccount(row, row.Cells(4).Value)
                    Next
                End If
            End With
        End If

        ' The matched pairs go back into dtCOA and dtCOAContra, which the save stages, and are
        ' shown from there on dgCOA.
        Call ps_RetrieveCOATable(pclsTrxInterco.gf_RetrieveRecord(sInterCoCode, "DetailsCOA"), dtCOA)
        ' Control ledger pairs go back into dtCOAContra, the table btnAutoGen_Click fills for
        ' ledger accounts.
        Call ps_RetrieveCOATable(pclsTrxInterco.gf_RetrieveRecord(sInterCoCode, "DetailsLedgerCOA"), dtCOAContra)
        pclsTrxInterco.gf_IntializeForm(dgCOA, dtCOA, dtCOAContra)

        ds_Existing = pclsTrxInterco.gf_RetrieveRecord(sInterCoCode, "DetailsJournal")
        If ds_Existing IsNot Nothing AndAlso ds_Existing.Tables.Count > 0 Then
            With ds_Existing.Tables(0)
                If .Rows.Count > 0 Then
                    dgCOAJournal.Rows.Add(.Rows.Count)
                    For i = 0 To .Rows.Count - 1
                        row = dgCOAJournal.Rows(i)
                        row.Cells("AccountCode").Value = .Rows(i)("COA_Code")
                        row.Cells("AccountDesc").Value = .Rows(i)("Description")
                        row.Cells("AccountCode").Tag = .Rows(i)("Fin_COA_Code")
                        row.Cells("AccountDesc").Tag = .Rows(i)("Fin_COA_Code")
                        ' Debit and Credit are formatted as numbers for display.
                        row.Cells("Debit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(i)("Debit")))
                        row.Cells("Credit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(i)("Credit")))
                    Next
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Copies the saved pairs (DetailsCOA or DetailsLedgerCOA) into dtTarget's columns.
    ''' </summary>
    Private Sub ps_RetrieveCOATable(ByVal dsSaved As DataSet, ByVal dtTarget As DataTable)
        Dim drNew As DataRow
        ' A Nothing result, or one with no tables, leaves dtTarget untouched. dtTarget must
        ' already have the columns that clearDataTable adds.
        If dsSaved Is Nothing OrElse dsSaved.Tables.Count = 0 Then Exit Sub
        For Each drSaved As DataRow In dsSaved.Tables(0).Rows
            drNew = dtTarget.NewRow
            drNew("DescEntity") = drSaved("DescEntity")
            drNew("Fin_Interco_EntityCode") = drSaved("Fin_Interco_EntityCode")
            drNew("DescEntityDeal") = drSaved("DescEntityDeal")
            drNew("Fin_Interco_EntityDealCode") = drSaved("Fin_Interco_EntityDealCode")
            drNew("COA_Code") = drSaved("COA_Code")
            ' Saved Level4 becomes Description and BookEntityReference becomes EntityReference,
            ' the column names btnAutoGen_Click uses for the same tables.
            drNew("Description") = drSaved("Level4")
            drNew("Fin_COA_Code") = drSaved("Fin_COA_Code")
            drNew("EntityReference") = drSaved("BookEntityReference")
            drNew("DealEntityReference") = drSaved("DealEntityReference")
            dtTarget.Rows.Add(drNew)
        Next
        ' AcceptChanges marks the loaded rows unchanged, the same state btnAutoGen_Click leaves
        ' its generated rows in.
        dtTarget.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Empties dtCOA and dtCOAContra and gives both the columns of a matched pair, the columns
    ''' gf_SaveRecord stages and gf_IntializeForm shows on dgCOA.
    ''' </summary>
    Private Sub clearDataTable()
        ' The two tables are emptied and reshaped in place, not replaced, so every holder of dtCOA
        ' or dtCOAContra keeps seeing the same objects.
        For Each dtTable As DataTable In New DataTable() {dtCOA, dtCOAContra}
            With dtTable
                .Rows.Clear()
                ' Rows are cleared before columns, and all columns are dropped and added again, so
                ' the schema is exactly these nine string columns after each call.
                .Columns.Clear()
                .Columns.Add("DescEntity", GetType(System.String))
                .Columns.Add("Fin_Interco_EntityCode", GetType(System.String))
                .Columns.Add("DescEntityDeal", GetType(System.String))
                .Columns.Add("Fin_Interco_EntityDealCode", GetType(System.String))
                .Columns.Add("COA_Code", GetType(System.String))
                .Columns.Add("Description", GetType(System.String))
                .Columns.Add("Fin_COA_Code", GetType(System.String))
                .Columns.Add("EntityReference", GetType(System.String))
                .Columns.Add("DealEntityReference", GetType(System.String))
            End With
        Next
    End Sub

    ''' <summary>
    ''' Resets the controls to this screen's defaults but leaves dtCOA and dtCOAContra alone. The
    ''' two callers in this file follow it with clearDataTable.
    ''' </summary>
    Private Sub ClearForm()
        Dim intI As Integer

        ' The shared reset runs first; this screen's defaults are set over it.
        pclsTrxInterco.gf_ClearForm(Me)

        chkShowAll.Checked = True
        ' These are the same defaults the load handler sets.
        numPercentage.Text = "100.000000000000"
        numTracehold.Text = "0"

        dgCOA.Rows.Clear()
        dgCOAJournal.Rows.Clear()
        dgCOAExclude.Rows.Clear()
        dgCOASelect.Rows.Clear()
        dgCOALedger.Rows.Clear()

        ' The rows of these two grids are kept and only unticked, so the entity lists survive a
        ' reset.
        For intI = 0 To dgEntityExclude.RowCount - 1
            dgEntityExclude.Rows(intI).Cells("Select").Value = False
        Next
        For intI = 0 To dgDetailEntry.RowCount - 1
            dgDetailEntry.Rows(intI).Cells("Select").Value = False
        Next

        ' The variance box is enabled again by cboEntityInvestingCo_TextChanged once the investing
        ' company or the entity has text.
        cboSegmentAllocateVariance.Enabled = False
        chkRevenueEntitySegment.Checked = True
    End Sub

#Region "Control Events"

    ''' <summary>
    ''' Grids raise this on Validated; combos and text boxes on every text change.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgDetailEntry.Validated, dgCOAExclude.Validated, _
                                                                                    cboAggregate.TextChanged, cboAllocateSegment.TextChanged, _
                                                                                    cboSegmentAllocateVariance.TextChanged, numPercentage.TextChanged, _
                                                                                    numTracehold.TextChanged, txtAggregate.TextChanged, txtRemarks.TextChanged
        mblnDirty = clsData.Modified.bIsModified
        ' Any edit also clears the error marks that validation calls place through
        ' fMdiForm.ErrorProvider.
        fMdiForm.ErrorProvider.Clear()
    End Sub

    Private Sub txtIntercoDesc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIntercoDesc.TextChanged
        mblnDirty = clsData.Modified.bIsModified
        fMdiForm.ErrorProvider.Clear()
    End Sub

    Private Sub chkIsGroup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIsGroup.CheckedChanged
        ' The aggregate is cleared so an entity is not kept as a group or the other way round.
        cboAggregate.Text = ""
        ' The aggregate list is rebuilt for the new mode. When binding completes,
        ' cboAggregate_DataCompleteBinding reads chkIsGroup to choose the group or subsidiary
        ' column layout.
        pclsJournal.gf_IntializeForm(chkIsGroup, cboAggregate)
    End Sub

    ''' <summary>
    ''' Ticks or unticks every entity row to match the box. The box is enabled only while the
    ''' investing company or the entity has text.
    ''' </summary>
    Private Sub chkSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckedChanged
        Dim intI As Integer
        With dgDetailEntry
            For intI = 0 To .Rows.Count - 1
                .Rows(intI).Cells("Select").Value = chkSelectAll.Checked
            Next
        End With
    End Sub

    ''' <summary>
    ''' Unchecked, dgCOA shows only the pairs in which the entity chosen in cboFilterEntity is the
    ''' book or the dealing entity; checked, or with no entity chosen, it shows every pair.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Dim intI As Integer
        Dim strFilter() As String

        With dgCOA
            ' An empty grid exits before anything changes.
            If .RowCount = 0 Then Exit Sub
            ' The current cell is cleared first, because a DataGridView cannot hide the row that
            ' holds the current cell.
            .CurrentCell = Nothing
            If chkShowAll.Checked Or cboFilterEntity.Text.Trim = "" Then
                For intI = 0 To .RowCount - 1
                    .Rows(intI).Visible = True
                Next
            Else
                ' The lookup key packs "code|reference", as the pair rows do in their tag and
                ' reference cells.
                strFilter = Split(clsExtended.IsDBStrNull(cboFilterEntity.Text("Fin_Entity_Main_Code")), "|")
                ' A key without a "|" leaves every row's visibility as it was.
                If strFilter.Length < 2 Then Exit Sub
                For intI = 0 To .RowCount - 1
                    ' For example, the key "12|No" splits into "12" and "No". A row stays visible
                    ' if its BookEntity tag is 12 and its BookEntityReference is No, or if the
                    ' same holds on the deal side.
                    .Rows(intI).Visible = (clsExtended.IsDBStrNull(.Rows(intI).Cells("BookEntity").Tag) = strFilter(0) And _
                                           clsExtended.IsDBStrNull(.Rows(intI).Cells("BookEntityReference").Value) = strFilter(1)) Or _
                                          (clsExtended.IsDBStrNull(.Rows(intI).Cells("DealEntity").Tag) = strFilter(0) And _
                                           clsExtended.IsDBStrNull(.Rows(intI).Cells("DealEntityReference").Value) = strFilter(1))
                Next
            End If
        End With
    End Sub

    Private Sub chkAutoReversal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoReversal.CheckedChanged
        chkAutoReversalDetail(chkAutoReversal)
    End Sub

    Private Sub chkReclassType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReclassType.CheckedChanged
        chkAutoReversalDetail(chkReclassType)
    End Sub

    ''' <summary>
    ''' The two auto reversals exclude each other and lock the reminder and segment options;
    ''' unchecking re-enables them.
    ''' </summary>
    Private Sub chkAutoReversalDetail(ByRef chkObj As CheckBox)
        ' For example, checking chkAutoReversal disables the reminder, the segment and
        ' chkReclassType. Unchecking it enables all three again, whatever the reminder and segment
        ' boxes hold.
        If chkObj.Checked Then
            ChkReminder.Enabled = False
            chkSegment.Enabled = False
            ' The branch depends on the control's Name string, so renaming a box changes which
            ' branch runs.
            If chkObj.Name = "chkAutoReversal" Then
                chkReclassType.Enabled = False
            Else
                chkAutoReversal.Enabled = False
            End If
        Else
            ChkReminder.Enabled = True
            chkSegment.Enabled = True
            If chkObj.Name = "chkAutoReversal" Then
                chkReclassType.Enabled = True
            Else
                chkAutoReversal.Enabled = True
            End If
        End If
        mblnDirty = clsData.Modified.Modified
    End Sub

    ''' <summary>
    ''' Either reminder or segment being checked locks both auto reversals.
    ''' </summary>
    Private Sub ChkReminderSegment_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSegment.CheckedChanged, ChkReminder.CheckedChanged
        ' For example, ticking only the reminder disables both reversal boxes. Unticking it while
        ' the segment is also unticked enables both again.
        If ChkReminder.Checked Or chkSegment.Checked Then
            chkAutoReversal.Enabled = False
            chkReclassType.Enabled = False
        Else
            chkAutoReversal.Enabled = True
            chkReclassType.Enabled = True
        End If
        mblnDirty = clsData.Modified.Modified
    End Sub

    ''' <summary>
    ''' Tabs are guarded by position: 2 to 7 need two selected entities, since pairs need two;
    ''' 4 to 6 (entity exclusion, account exclusion, matching) also need a selected account.
    ''' </summary>
    Private Sub TabEntityCOASelection_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabEntityCOASelection.SelectedIndexChanged
        Dim intI As Integer, intJ As Integer, intDefaultCOA As Integer
        ' SelectedIndex is the tab's position, so reordering the tabs shifts which pages the
        ' guards below apply to.
        Dim intIndex As Integer = TabEntityCOASelection.SelectedIndex

        If intIndex >= 2 And intIndex <= 7 Then
            intJ = 0
            For intI = 0 To dgDetailEntry.RowCount - 1
                If dgDetailEntry.Rows(intI).Cells("Select").Value = True Then
                    intJ = intJ + 1
                End If
            Next

            ' Fewer than two ticked entities shows the message and sends the user back to the
            ' entity tab.
            If intJ < 2 Then
                gclsError.gf_ErrorHandler("The total entity not allow less than one," & ChrW(13) & ChrW(10) & "please select entity more than one.", MessageBoxButtons.OK, MessageBoxIcon.Stop, True)
                TabEntityCOASelection.SelectTab("TabpEntity")
                Exit Sub
            End If

            ' One account from either the account selection grid or the control ledger grid is
            ' enough. With none, the user is sent to TabpCOADefault.
            If intIndex >= 4 And intIndex <= 6 Then
                intDefaultCOA = 0
                For intI = 0 To dgCOASelect.RowCount - 1
                    If clsExtended.IsDBStrNull(dgCOASelect.Rows(intI).Cells("AccountCode").Tag) <> "" Then
                        intDefaultCOA = intDefaultCOA + 1
                    End If
                Next
                For intI = 0 To dgCOALedger.RowCount - 1
                    If clsExtended.IsDBStrNull(dgCOALedger.Rows(intI).Cells("AccCode").Tag) <> "" Then
                        intDefaultCOA = intDefaultCOA + 1
                    End If
                Next

                If intDefaultCOA = 0 Then
                    gclsError.gf_ErrorHandler("No default Chart of Account is selected at Chart of Account Selection Section or Control Ledger Account Selection.", MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                    TabEntityCOASelection.SelectTab("TabpCOADefault")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the matched pairs: each selected account is booked in its row's entity and matched
    ''' with every other selected entity (dtCOA); each control ledger account is matched between
    ''' every ordered pair of two different selected entities (dtCOAContra). The exclusions are
    ''' then taken out and the rest shown on dgCOA.
    ''' </summary>
    Private Sub btnAutoGen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoGen.Click
        Dim intI As Integer, intJ As Integer, intK As Integer
        Dim strTmp() As String
        Dim dtEntity As DataTable
        Dim drNew As DataRow

        ' Without batch rights the handler exits before anything is cleared.
        If pclsTrxInterco.gf_ValidateBatchProcessUserSecurities = False Then Exit Sub

        ' Old pairs are dropped before the exclusion check, so a failed check leaves dgCOA and
        ' both tables empty.
        dgCOA.Rows.Clear()
        Call clearDataTable()

        If pclsTrxInterco.gf_ValidateDgDetail_dgCOAExclude(fMdiForm.ErrorProvider, dgCOAExclude) = False Then
            TabEntityCOASelection.SelectTab("TabpCOAExclude")
            Exit Sub
        End If

        ' A local list of the ticked entities, each one identified by code and reference together.
        dtEntity = New DataTable
        With dtEntity
            .Columns.Add("EntityCode", GetType(System.String))
            .Columns.Add("EntityDesc", GetType(System.String))
            .Columns.Add("EntityReference", GetType(System.String))
        End With
        With dgDetailEntry
            For intI = 0 To .RowCount - 1
                ' The Select value is converted with CBool, and only ticked rows are kept.
                If CBool(clsExtended.IsDBNumberNull(.Rows(intI).Cells("Select").Value)) Then
                    dtEntity.Rows.Add(clsExtended.IsDBStrNull(.Rows(intI).Cells("Fin_Entity_Main_Code").Value), _
                                      clsExtended.IsDBStrNull(.Rows(intI).Cells("Description").Value), _
                                      clsExtended.IsDBStrNull(.Rows(intI).Cells("EntityReference").Value))
                End If
            Next
        End With

        With dgCOASelect
            For intI = 0 To .RowCount - 1
                ' Both the entity tag and the account tag must be filled; a half-filled row is
                ' skipped.
                If clsExtended.IsDBStrNull(.Rows(intI).Cells("Entity").Tag) <> "" And clsExtended.IsDBStrNull(.Rows(intI).Cells("AccountCode").Tag) <> "" Then
                    strTmp = Split(Trim(.Rows(intI).Cells("Entity").Tag), "|")
                    ' A tag without a "|" gives one part and is skipped.
                    If strTmp.Length > 1 Then
                        For intJ = 0 To dtEntity.Rows.Count - 1
                            ' An entity is skipped only when both its code and its reference match
                            ' the booking entity. For example, if A, B and C are ticked and an
                            ' account is booked in A, the rows A-B and A-C are added. A booking
                            ' entity that is not among the ticked ones is paired with all three.
                            If Not (dtEntity.Rows(intJ)("EntityCode") = strTmp(0) And dtEntity.Rows(intJ)("EntityReference") = strTmp(1)) Then
                                drNew = dtCOA.NewRow
                                drNew("DescEntity") = .Rows(intI).Cells("Entity").Value
                                drNew("Fin_Interco_EntityCode") = strTmp(0)
                                drNew("DescEntityDeal") = dtEntity.Rows(intJ)("EntityDesc")
                                drNew("Fin_Interco_EntityDealCode") = dtEntity.Rows(intJ)("EntityCode")
                                drNew("COA_Code") = .Rows(intI).Cells("AccountCode").Value
                                drNew("Description") = .Rows(intI).Cells("AccountDesc").Value
                                drNew("Fin_COA_Code") = .Rows(intI).Cells("AccountCode").Tag
                                drNew("EntityReference") = strTmp(1)
                                drNew("DealEntityReference") = dtEntity.Rows(intJ)("EntityReference")
                                dtCOA.Rows.Add(drNew)
                            End If
                        Next
                    End If
                End If
            Next
        End With

        ' Each ledger account is paired over ordered pairs of the ticked entities, both directions
        ' included. For example, three entities give 3 × 2 = 6 rows per account; n entities give n
        ' × (n − 1).
        With dgCOALedger
            For intI = 0 To .RowCount - 1
                If clsExtended.IsDBStrNull(.Rows(intI).Cells("AccCode").Tag) <> "" Then
                    For intJ = 0 To dtEntity.Rows.Count - 1
                        For intK = 0 To dtEntity.Rows.Count - 1
                            If intJ <> intK Then
                                drNew = dtCOAContra.NewRow
                                drNew("DescEntity") = dtEntity.Rows(intJ)("EntityDesc")
                                drNew("Fin_Interco_EntityCode") = dtEntity.Rows(intJ)("EntityCode")
                                drNew("DescEntityDeal") = dtEntity.Rows(intK)("EntityDesc")
                                drNew("Fin_Interco_EntityDealCode") = dtEntity.Rows(intK)("EntityCode")
                                drNew("COA_Code") = .Rows(intI).Cells("AccCode").Value
                                drNew("Description") = .Rows(intI).Cells("AccDesc").Value
                                drNew("Fin_COA_Code") = .Rows(intI).Cells("AccCode").Tag
                                drNew("EntityReference") = dtEntity.Rows(intJ)("EntityReference")
                                drNew("DealEntityReference") = dtEntity.Rows(intK)("EntityReference")
                                dtCOAContra.Rows.Add(drNew)
                            End If
                        Next
                    Next
                End If
            Next
        End With

        ' The exclusion rows on dgCOAExclude are applied to both tables before they are committed
        ' and shown.
        pclsTrxInterco.gf_ExcludeEntitiesCOA(dgCOAExclude, dtCOA, dtCOAContra)
        dtCOA.AcceptChanges()
        dtCOAContra.AcceptChanges()

        pclsTrxInterco.gf_IntializeForm(dgCOA, dtCOA, dtCOAContra)
        ' The filter is applied again so the new rows follow the current cboFilterEntity choice.
        Call chkShowAll_CheckedChanged(chkShowAll, EventArgs.Empty)
        mblnDirty = clsData.Modified.Modified
    End Sub

    Private Sub btnGenExclusion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenExclusion.Click
        Dim dtCOAEntityExclusion As DataTable
        Dim dgrExcludeCOAEntity As DataGridViewRow
        Dim irowinx As Integer

        ' Nothing is generated during programmatic changes.
        If bIsFormLoad Then Exit Sub
        If pclsTrxInterco.gf_ValidateBatchProcessUserSecurities = False Then Exit Sub
        If pclsTrxInterco.gf_ValidateDgDetail_dgEntityExclude(fMdiForm.ErrorProvider, dgEntityExclude, btnGenExclusion) Then
            dtCOAEntityExclusion = New DataTable
            pclsTrxInterco.gf_GenerateEntityExclusion(dgEntityExclude, dgCOAExclude, chkOverWrite, dtCOAEntityExclusion)

            If dtCOAEntityExclusion.Rows.Count > 0 Then
                dgCOAExclude.Rows.Add(dtCOAEntityExclusion.Rows.Count)
                For irowinx = 0 To dtCOAEntityExclusion.Rows.Count - 1
                    dgrExcludeCOAEntity = dgCOAExclude.Rows(irowinx)
                    With dtCOAEntityExclusion.Rows(irowinx)
                        dgrExcludeCOAEntity.Cells(0).Value = .Item("EntityDesc")
                        dgrExcludeCOAEntity.Cells(1).Value = .Item("EntityDescII")
                        ' Entity tags pack "code|reference".
                        dgrExcludeCOAEntity.Cells(0).Tag = .Item("EntityCode") & "|" & .Item("EntityReference")
                        dgrExcludeCOAEntity.Cells(1).Tag = .Item("EntityCodeII") & "|" & .Item("EntityReferenceII")

                        If clsExtended.IsDBStrNull(.Item("AccCode")) = "" Then
                            ' The whole entity pair is excluded: the account cells stay empty,
                            ' locked and greyed.
                            dgrExcludeCOAEntity.Cells(4).Value = True
                            dgrExcludeCOAEntity.Cells(2).Value = ""
                            dgrExcludeCOAEntity.Cells(3).Value = ""
                            Call ps_LockExcludeAccount(dgrExcludeCOAEntity, True)
                        Else
                            dgrExcludeCOAEntity.Cells(4).Value = False
                            dgrExcludeCOAEntity.Cells(2).Value = .Item("AccCode")
                            dgrExcludeCOAEntity.Cells(3).Value = .Item("AccDesc")
                            ' Both account cells carry FinCOACode in their tag, the same layout
                            ' RetrieveFormData uses for saved exclusions.
                            dgrExcludeCOAEntity.Cells(2).Tag = .Item("FinCOACode")
                            dgrExcludeCOAEntity.Cells(3).Tag = .Item("FinCOACode")
                        End If
                    End With
                Next
            End If

            ' Every Select box is unticked after generation.
            For irowinx = 0 To dgEntityExclude.RowCount - 1
                dgEntityExclude.Rows(irowinx).Cells("Select").Value = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Before an edit starts, gf_COA_ExcludeDatagridLookupColumn gets this grid, the selected
    ''' cell's column and row, and the entity, account and ledger grids. With no selected cell the
    ''' edit is cancelled. An error is shown in a message box and is not passed on.
    ''' </summary>
    Private Sub dgCOAExclude_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgCOAExclude.CellBeginEdit
        Try
            If dgCOAExclude.SelectedCells.Count > 0 Then
                Call pclsTrxInterco.gf_COA_ExcludeDatagridLookupColumn(dgCOAExclude, dgCOAExclude.SelectedCells(0).ColumnIndex, dgDetailEntry, dgCOASelect, dgCOAExclude.SelectedCells(0).RowIndex, dgCOALedger)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' This handler also runs from CellLeave. It clears the cell's error text, looks up an account
    ''' description for columns 2 and 3, and then applies the exclude-all lock from column 4.
    ''' </summary>
    Private Sub dgCOAExclude_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCOAExclude.CellEndEdit
        With dgCOAExclude
            If .SelectedCells.Count > 0 And e.RowIndex > -1 Then
                .SelectedCells(0).ErrorText = ""
                ' Columns 2 and 3 hold the account whose description is looked up.
                If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
                    Call pclsTrxInterco.gf_GetChartOfAccDesc(dgCOAExclude, e.ColumnIndex)
                End If
                ' Column 4 excludes every account of the pair: the account cells are emptied,
                ' locked and greyed.
                Call ps_LockExcludeAccount(.Rows(e.RowIndex), .Item(4, e.RowIndex).Value = True)
                If .Item(4, e.RowIndex).Value = True Then
                    .Item(2, e.RowIndex).Value = ""
                    .Item(2, e.RowIndex).Tag = ""
                    .Item(3, e.RowIndex).Value = ""
                    .Item(3, e.RowIndex).Tag = ""
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Excluding all accounts of a pair locks and greys its account cells; otherwise they are open.
    ''' </summary>
    Private Sub ps_LockExcludeAccount(ByVal rowExclude As DataGridViewRow, ByVal blnExcludeAll As Boolean)
        ' Only columns 2 and 3, the account code and its description, are locked. The entity
        ' columns stay editable.
        For iCell As Integer = 2 To 3
            rowExclude.Cells(iCell).ReadOnly = blnExcludeAll
            rowExclude.Cells(iCell).Style.BackColor = If(blnExcludeAll, Color.LightGray, Color.White)
        Next
    End Sub

    ''' <summary>
    ''' Leaving a cell repeats the end-edit handling, so the lock follows column 4 even when no edit
    ''' took place.
    ''' </summary>
    Private Sub dgCOAExclude_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCOAExclude.CellLeave
        dgCOAExclude_CellEndEdit(sender, e)
    End Sub

    Private Sub dgCOAExclude_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCOAExclude.CellValueChanged
        ' Any value change in the exclusion grids marks the form modified, including the changes
        ' made by btnGenExclusion_Click.
        mblnDirty = clsData.Modified.Yes
    End Sub

    Private Sub dgEntityExclude_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgEntityExclude.CellValueChanged
        mblnDirty = clsData.Modified.Yes
    End Sub

#End Region

End Class
