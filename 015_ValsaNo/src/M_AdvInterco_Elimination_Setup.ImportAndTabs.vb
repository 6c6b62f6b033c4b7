' Imports an advanced intercompany elimination setup from a user-chosen file into this form, and
' manages what happens when the user moves between tabs. The import click checks batch-process
' security and the description field, then passes six empty DataTables to the automation importer.
' pf_ToolBarbtnImportSub then clears the form and copies those tables into the header controls and
' grids in a fixed order. bIsFormLoad is held True during that fill. A background thread shows a
' loading circle while this runs; the circle is switched off at the Out label and in the Catch.
' The tab handlers reset the form and the dirty flags, offer to save when the user leaves the
' details page, and re-initialise the exclusion grid when the fourth selection tab is clicked.
Imports System.Data.OleDb
Imports FMergeBusiness
Imports DrateTix
Imports DrateTix.clsExtend
Imports GlobalModule

Partial Public Class M_AdvInterco_Elimination_Setup
    Inherits DrateTix.bsForm

#Region "Import Function"
    ''' <summary>
    ''' Every early exit uses GoTo Out rather than Return, so the cursor and the loading circle are
    ''' always restored on paths that do not throw.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnImport_Click() Handles tlbBsForm.ToolBarbtnImport_Click
        Dim strFilename As String
        Dim thrThread As System.Threading.Thread = Nothing
        Try
            ' The progress display runs on its own thread so it can animate while this UI thread
            ' is busy. IsBackground = True keeps that thread from holding the process open.
            thrThread = New System.Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
            Me.Cursor = Cursors.WaitCursor
            thrThread.Priority = System.Threading.ThreadPriority.Highest
            thrThread.IsBackground = True
            thrThread.Start()
            With pclsclsMAdvIntercoEliminationSetup
                'check field condition before import
                If .gf_ValidateBatchProcessUserSecurities = False Then GoTo Out
                ' If the description check fails, the error provider has already been set and the
                ' file dialog is never shown.
                If pclsTrxInterco.gf_Validate(objErrorProvider, txtIntercoDesc, False) = False Then GoTo Out

                ' If the user cancels the dialog, nothing changes on the form.
                If OpenFileDialog.ShowDialog = DialogResult.OK Then
                    strFilename = OpenFileDialog.FileName
                    ' These six tables start empty and are handed to the importer.
                    ' pf_ToolBarbtnImportSub reads them in the same order: header, entities, stock
                    ' codes, exclusions, user percentages, then journal accounts.
                    Dim dtblAdvIntercoElimination As New DataTable
                    Dim dtblEntitySelection As New DataTable
                    Dim dtblInventory As New DataTable
                    Dim dtblEntityInventoryExclusion As New DataTable
                    Dim dtblUserDefPercentage As New DataTable
                    Dim dtblAdjVarAcc As New DataTable

                    'collect excel data into DataTable, ready for insert/update
                    If pclsAutomationAdvIntercoElimination.gf_ImportAdvIntercoEliminationSetup(strFilename, dtblAdvIntercoElimination, dtblEntitySelection, dtblInventory, dtblEntityInventoryExclusion, dtblUserDefPercentage, dtblAdjVarAcc) = False Then GoTo Out
                    bIsFormLoad = True
                    If pf_ToolBarbtnImportSub(dtblAdvIntercoElimination, dtblEntitySelection, dtblInventory, dtblEntityInventoryExclusion, dtblUserDefPercentage, dtblAdjVarAcc) Then
                        txtIntercoDesc.Focus()
                        ' The success message is shown only when the sub returns True. On failure
                        ' the sub has already reported the exception through its own handler.
                        gclsError.gf_ErrorHandler(clsError.resourcesError.GetString("ImportSuccess"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk, True)
                    End If
                    bIsFormLoad = False
                End If
            End With
' Reached both after a normal import and from each GoTo.
Out:
            Me.Cursor = Cursors.Default
            ' Processes pending messages so the default cursor is drawn before the loading circle
            ' is stopped.
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        Catch ex As Exception
            bIsFormLoad = False
            Cursor = Cursors.Default
            Application.DoEvents()
            ' This path can run before the splash form exists, so the circle is stopped only when
            ' SplashFrom is set.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Returns True unless an exception occurs. Although the tables are passed ByRef, this function
    ''' only reads them. Each section is skipped when its table has no rows, so a partial import
    ''' fills only the parts present.
    ''' </summary>
    Private Function pf_ToolBarbtnImportSub(ByRef dtblAdvIntercoElimination As DataTable, ByRef dtblEntitySelection As DataTable, ByRef dtblInventory As DataTable, ByRef dtblEntityInventoryExclusion As DataTable, ByRef dtblUserDefPercentage As DataTable, ByRef dtblAdjVarAcc As DataTable) As Boolean
        Dim intRow As Integer
        Dim intRow1 As Integer
        Dim dgRow As DataGridViewRow
        Dim blnExcludeAll As Boolean
        Dim dgrPercentage As DataGridViewRow
        Dim dRate As Double
        Dim dPercentage As Double
        Dim dgrAdjAccJournal As DataGridViewRow
        Try
            pf_ToolBarbtnImportSub = True
            ' Clears the previous setup first, so imported rows are not mixed with rows already on
            ' the form.
            Call ClearForm()

            With dtblAdvIntercoElimination
                ' Only the first row of the header table is read; any further rows are ignored. If
                ' the table is empty, the header controls stay as ClearForm left them.
                If .Rows.Count > 0 Then
                    'Intializing
                    Call pclsclsMAdvIntercoEliminationSetup.gf_IntializeForm(dgDetailEntry, dgCOA, dgCOAAll, dgCOAJournal, dgCOASelect, dgvElimination, cboInvestingCo, cboAggregate, dgCOAExclude, dgEntityExclude, cboAllocateSegment, cboTaxRateCategory, dgvUserDefinePercentage)

                    With .Rows(0)
                        txtIntercoDesc.Text = IsDBStrNull(.Item("Description"))
                        'detail page
                        cboInvestingCo.ReturnID(IsDBStrNull(.Item("SubGroupCode")), "Fin_Entity_Main_Code")
                        ' A non-blank AggregateEntityCode means a single aggregate entity, so
                        ' chkIsGroup is unchecked. Otherwise AggregateSubGroupCode is used and
                        ' chkIsGroup is checked. Example: a blank entity code with sub-group "G1"
                        ' resolves "G1" and ticks the group box.
                        If IsDBStrNull(.Item("AggregateEntityCode")) <> "" Then
                            chkIsGroup.Checked = False
                            cboAggregate.Text = cboAggregate.ReturnID(IsDBStrNull(.Item("AggregateEntityCode")), "Fin_Entity_Main_Code")
                        Else
                            chkIsGroup.Checked = True
                            cboAggregate.Text = cboAggregate.ReturnID(IsDBStrNull(.Item("AggregateSubGroupCode")), "Fin_Entity_Main_Code")
                        End If

                        ' Each flag column is compared with the exact string "Yes". A blank,
                        ' DBNull or any other text, such as "yes", leaves the box unchecked.
                        If IsDBStrNull(.Item("RevReversalReminder")) = "Yes" Then
                            ChkRevenueReminder.Checked = True
                        Else
                            ChkRevenueReminder.Checked = False
                        End If
                        If IsDBStrNull(.Item("RevInterIntraSegment")) = "Yes" Then
                            chkRevenueSegment.Checked = True
                        Else
                            chkRevenueSegment.Checked = False
                        End If
                        If IsDBStrNull(.Item("RevAutoReversal1")) = "Yes" Then
                            chkRevenueAutoReversal.Checked = True
                        Else
                            chkRevenueAutoReversal.Checked = False
                        End If
                        If IsDBStrNull(.Item("RevAutoReversal2")) = "Yes" Then
                            chkRevenueReclassType.Checked = True
                        Else
                            chkRevenueReclassType.Checked = False
                        End If
                        If IsDBStrNull(.Item("UPReversalReminder")) = "Yes" Then
                            ChkUnrealProfReminder.Checked = True
                        Else
                            ChkUnrealProfReminder.Checked = False
                        End If
                        If IsDBStrNull(.Item("UPAutoReversal1")) = "Yes" Then
                            chkUnrealProfAutoReversal.Checked = True
                        Else
                            chkUnrealProfAutoReversal.Checked = False
                        End If
                        If IsDBStrNull(.Item("UPAutoReversal2")) = "Yes" Then
                            chkUnrealProfReclassType.Checked = True
                        Else
                            chkUnrealProfReclassType.Checked = False
                        End If
                        ' Threshold is read as text and passed through clsExtended.FormatNumber
                        ' before it is shown.
                        numTracehold.Text = clsExtended.FormatNumber(IsDBStrNull(.Item("Threshold")), False)

                        cboAllocateSegment.ReturnID(IsDBStrNull(.Item("SegmentAllocation")), "ParameterID")
                        Call pclsTrxInterco.gf_InitializeSegmentAllocateVariance(cboSegmentAllocateVariance, cboInvestingCo, True)
                        cboSegmentAllocateVariance.ReturnID(IsDBStrNull(.Item("SegmentAllocationAdjVarCode")), "Fin_Entity_Main_Code")
                        cboTaxRateCategory.ReturnID(IsDBStrNull(.Item("Fin_TaxRateCode")), "Fin_TaxRateCode")
                        txtRevRemarks.Text = IsDBStrNull(.Item("RevenueRemarks"))
                        txtUPRemarks.Text = IsDBStrNull(.Item("UnrealProfRemarks"))
                        If IsDBStrNull(.Item("RevenueEntitySegment")) = "Yes" Then
                            chkRevenueEntitySegment.Checked = True
                        Else
                            chkRevenueEntitySegment.Checked = False
                        End If
                    End With
                End If
            End With

            ' The detail entry grid is enabled only once an investing company has been resolved to
            ' non-blank text.
            If cboInvestingCo.Text.Trim <> "" Then dgDetailEntry.Enabled = True


            'Entity & Exhanged Company
            With dtblEntitySelection
                If .Rows.Count > 0 Then
                    ' Each imported entity is matched against the grid on both entity code and
                    ' reference. Only the first matching grid row is ticked, and imported entities
                    ' with no match are skipped silently.
                    For intRow = 0 To .Rows.Count - 1
                        For intRow1 = 0 To dgDetailEntry.RowCount - 1
                            If dtblEntitySelection.Rows(intRow).Item("EntityCode") = dgDetailEntry.Rows(intRow1).Cells("Fin_Entity_Main_Code").Value And dtblEntitySelection.Rows(intRow).Item("ReferenceEntity") = dgDetailEntry.Rows(intRow1).Cells("EntityReference").Value Then
                                dgDetailEntry.Rows(intRow1).Cells("Select").Value = True
                                Exit For
                            End If
                        Next
                    Next
                End If
            End With
            ''end entity selection

            'select Account in grid enitity
            With dtblInventory
                If .Rows.Count > 0 Then
                    ' Every stock row is unticked first, so afterwards only the imported stock
                    ' codes remain selected.
                    If dgCOASelect.Rows.Count > 0 Then
                        For intRow = 0 To dgCOASelect.Rows.Count - 1
                            dgCOASelect.Rows(intRow).Cells("Select").Value = False
                        Next
                    End If

                    For intRow = 0 To .Rows.Count - 1
                        For intRow1 = 0 To dgCOASelect.RowCount - 1
                            ' Matching is on Fin_Adv_StockCode alone. Exit For stops at the first
                            ' matching grid row.
                            If dtblInventory.Rows(intRow).Item("Fin_Adv_StockCode") = dgCOASelect.Rows(intRow1).Cells("Fin_Adv_StockCode").Value Then
                                dgCOASelect.Rows(intRow1).Cells("Select").Value = True
                                Exit For
                            End If
                        Next
                    Next
                End If
            End With
            ''end select acc.

            'exclusion
            With dtblEntityInventoryExclusion
                If .Rows.Count > 0 Then
                    ' Adds one blank row for each imported exclusion. Indexing those rows from 0
                    ' lines up with the data only if the grid was empty before this add.
                    dgCOAExclude.Rows.Add(.Rows.Count)
                    For intRow = 0 To .Rows.Count - 1
                        dgRow = dgCOAExclude.Rows(intRow)
                        With .Rows(intRow)
                            dgRow.Cells(0).Value = .Item("EntityI")
                            dgRow.Cells(1).Value = .Item("EntityII")
                            dgRow.Cells(2).Value = IsDBStrNull(.Item("Code"))
                            dgRow.Cells(3).Value = IsDBStrNull(.Item("Description"))

                            ' Each entity cell shows the entity name but keeps "code|reference" in
                            ' its Tag. For example, code E01 and reference R2 give the Tag
                            ' "E01|R2".
                            dgRow.Cells(0).Tag = .Item("EntityICode") & "|" & .Item("EntityIReference")
                            dgRow.Cells(1).Tag = .Item("EntityIICode") & "|" & .Item("EntityIIReference")
                            ' The code and description cells both carry the stock code in their
                            ' Tag, so either cell can identify the stock item.
                            dgRow.Cells(2).Tag = IsDBNumberNull(.Item("Fin_Adv_StockCode"))
                            dgRow.Cells(3).Tag = IsDBNumberNull(.Item("Fin_Adv_StockCode"))

                            ' When ExcludeAll is "Yes", column 4 is ticked and the code and
                            ' description cells are locked and shaded grey. Any other value leaves
                            ' them editable on a white background.
                            If IsDBStrNull(.Item("ExcludeAll")) = "Yes" Then
                                blnExcludeAll = True
                            Else
                                blnExcludeAll = False
                            End If
                            If blnExcludeAll Then
                                dgRow.Cells(4).Value = True
                                dgRow.Cells(2).ReadOnly = True
                                dgRow.Cells(2).Style.BackColor = Color.LightGray
                                dgRow.Cells(3).ReadOnly = True
                                dgRow.Cells(3).Style.BackColor = Color.LightGray
                            Else
                                dgRow.Cells(4).Value = False
                                dgRow.Cells(2).ReadOnly = False
                                dgRow.Cells(2).Style.BackColor = Color.White
                                dgRow.Cells(3).ReadOnly = False
                                dgRow.Cells(3).Style.BackColor = Color.White
                            End If
                        End With
                    Next
                End If
            End With

            'elimination ratio tab auto generate
            Call btnElimination_Click(Nothing, Nothing)


            'userdefine percentage
            With dtblUserDefPercentage
                If .Rows.Count > 0 Then
                    dgvUserDefinePercentage.Rows.Add(.Rows.Count)
                    ' Rows are filled by index into the rows just added, one for each imported
                    ' percentage row.
                    For intRow = 0 To .Rows.Count - 1
                        dgrPercentage = dgvUserDefinePercentage.Rows(intRow)
                        With .Rows(intRow)
                            dgrPercentage.Cells("EntityI").Value = .Item("SellingEntity")
                            ' The Tags use the same "code|reference" format as the exclusion grid.
                            dgrPercentage.Cells("EntityI").Tag = .Item("SellingEntityCode") & "|" & .Item("SellingEntityReference")
                            dgrPercentage.Cells("EntityII").Value = .Item("BuyingEntity")
                            dgrPercentage.Cells("EntityII").Tag = .Item("BuyingEntityCode") & "|" & .Item("BuyingEntityReference")
                            dPercentage = IsDBNumberNull(.Item("PercentageofElimination"))
                            ' NCI is the share not eliminated: an 80 percent elimination gives (1
                            ' - 80/100) * 100 = 20.
                            dRate = (1 - (dPercentage / 100)) * 100
                            dgrPercentage.Cells("Percentage").Value = gf_NumBoxFormatNumber(dPercentage)
                            dgrPercentage.Cells("NCI").Value = gf_NumBoxFormatNumber(dRate)
                        End With
                    Next
                End If
            End With

            ' Runs after the user-defined percentages are loaded and before the journal accounts
            ' are added.
            Call btnAutoGen_Click(Nothing, Nothing)

            'adjustment & variance accounts in journal
            With dtblAdjVarAcc
                If .Rows.Count > 0 Then
                    ' Adds one row for each imported adjustment or variance account, again indexed
                    ' from 0.
                    dgCOAJournal.Rows.Add(.Rows.Count)
                    For intRow = 0 To .Rows.Count - 1
                        dgrAdjAccJournal = dgCOAJournal.Rows(intRow)
                        With .Rows(intRow)
                            dgrAdjAccJournal.Cells("AccountCode").Value = .Item("COA_Code")
                            dgrAdjAccJournal.Cells("AccountDesc").Value = .Item("Description")
                            ' Each account cell shows COA_Code and Description but stores the
                            ' internal Fin_COA_Code in its Tag on both cells.
                            dgrAdjAccJournal.Cells("AccountCode").Tag = .Item("Fin_COA_Code")
                            dgrAdjAccJournal.Cells("AccountDesc").Tag = .Item("Fin_COA_Code")
                            ' Debit and Credit are converted with IsDBNumberNull before
                            ' formatting.
                            dgrAdjAccJournal.Cells("Debit").Value = clsExtended.FormatNumber(IsDBNumberNull(.Item("Debit")), False)
                            dgrAdjAccJournal.Cells("Credit").Value = clsExtended.FormatNumber(IsDBNumberNull(.Item("Credit")), False)
                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            pf_ToolBarbtnImportSub = False
            ' Any failure part-way through leaves the controls filled up to that point.
            gclsError.gf_ErrorHandler(ex, True)
        Finally
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Selecting the first tab rebuilds the whole form, including the summary grid, and clears the
    ''' errors, the dirty and delete states, and sInterCoCopyCode. Selecting any other tab only
    ''' resets the show-all box and the dirty flag.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        If tabInfomation.SelectedIndex = 0 Then
            ' Wraps ClearForm and the checkbox change so they run with the load flag set, as the
            ' import does.
            bIsFormLoad = True
            Call ClearForm()
            pclsclsMAdvIntercoEliminationSetup.gf_IntializeForm(dgvSummary, dgDetailEntry, dgCOA, dgCOAAll, dgCOAJournal, dgCOASelect, dgvElimination, cboInvestingCo, cboAggregate, dgCOAExclude, dgEntityExclude, cboAllocateSegment, cboTaxRateCategory, dgvUserDefinePercentage)
            objErrorProvider.Clear()
            mblnDirty = Modified.UnChange
            iDeleteDirty = DeleteMode.UnChange
            chkEliminationShowAll.Checked = True
            bIsFormLoad = False
            sInterCoCopyCode = ""
            TabEntityCOASelection.SelectTab("TabpSetting")
        Else
            bIsFormLoad = True
            chkEliminationShowAll.Checked = True
            bIsFormLoad = False
            txtIntercoDesc.Focus()
            mblnDirty = Modified.UnChange
            ' Both branches return the inner tab control to its settings page.
            TabEntityCOASelection.SelectTab("TabpSetting")
        End If
    End Sub

    ''' <summary>
    ''' Asks whether to save only when focus has moved to the outer tab strip.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' When this flag is set, leaving the tab skips the save prompt entirely.
        If iClickTime = IntegrityFlag.True Then Exit Sub
        If tabInfomation.Focused Then
            ' Answering Yes saves and starts a new entry. Any other answer discards the changes:
            ' the form is cleared and both lock-unselect boxes are ticked.
            If gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                Call tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                ' bExitLoad and bIsFormLoad are raised only around the clear and the checkbox
                ' changes, then lowered, and the dirty flag is reset last.
                bExitLoad = True
                bIsFormLoad = True
                Call ClearForm()
                chkLockUnselect.Checked = True
                chkInvLockUnselect.Checked = True
                bIsFormLoad = False
                bExitLoad = False
                mblnDirty = Modified.UnChange
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clicking the fourth selection tab, index 3, rebuilds the entity exclusion grid from the
    ''' current detail entry grid, so it reflects the entities selected there.
    ''' </summary>
    Private Sub TabEntityCOASelection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabEntityCOASelection.Click
        If TabEntityCOASelection.SelectedIndex = 3 Then
            pclsclsMAdvIntercoEliminationSetup.gf_IntializeForm(dgDetailEntry, dgEntityExclude)
        End If
    End Sub

    ''' <summary>
    ''' After each edit, the cell is validated across the linked account, exclusion, elimination and
    ''' percentage grids.
    ''' </summary>
    Private Sub dgDetailEntry_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgDetailEntry.CellEndEdit
        Try
            pclsclsMAdvIntercoEliminationSetup.gf_ValidateDgDetail_DgCOA(objErrorProvider, dgCOA, dgDetailEntry, e.ColumnIndex, e.RowIndex, chkLockUnselect, dgCOAAll, dgCOAExclude, dgvElimination, dgvUserDefinePercentage)
        Catch ex As Exception
            ' Errors here are shown as a plain message box rather than through the global error
            ' handler.
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
