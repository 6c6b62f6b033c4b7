' Manages the option checkboxes of the intercompany elimination setup form and builds the
' entity-pair and stock-code grids from the user's selections. The checkbox handlers keep related
' options from being on together: turning one on disables the options it conflicts with, and each
' change sets mblnDirty. ClearForm resets the grids and text fields to their defaults. The
' tab-change handler blocks the later tabs until at least two entities are selected, and some tabs
' also need at least one selected inventory code. btnAutoGen pairs every selected entity with
' every other selected entity for each selected inventory code, passes the result through the
' exclusion grid, then fills dgCOA with a summary per pair and dgCOAAll with one row per code.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports DrateTix
Imports Excel = Microsoft.Office.Interop.Excel
Imports FMergeBusiness
Imports ValsaNo.GlobalModule
Imports Microsoft.Office.Interop.Excel.XlRangeAutoFormat

Partial Public Class M_AdvInterco_Elimination_Setup
    Inherits bsForm

    ''' <summary>
    ''' Blocks characters in the description box by their ASCII codes: double quote, colon, question
    ''' mark, pipe, backslash, slash, greater-than, period, apostrophe, less-than and asterisk.
    ''' Setting e.Handled stops the key from reaching the text box.
    ''' </summary>
    Private Sub txtIntercoDesc_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIntercoDesc.KeyPress
        Dim ex As Exception
        Try
            If Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or _
                Asc(e.KeyChar) = 47 Or Asc(e.KeyChar) = 62 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 Or _
                Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42 Then e.Handled = True
        Catch ex
        End Try
    End Sub

    ''' <summary>
    ''' Resets the form to its defaults. The helper clears the general fields first, and the lines
    ''' after it then set the checkbox defaults, the "Rev - " and "UP - " prefixes and a threshold
    ''' of "0".
    ''' </summary>
    Private Sub ClearForm()
        Dim intI As Integer

        pclsclsMAdvIntercoEliminationSetup.gf_ClearForm(Me)

        chkEliminationShowAll.Checked = True
        chkUnrealProfAutoReversal.Checked = True

        'clear gridview
        dgCOA.Rows.Clear()
        dgCOAAll.Rows.Clear()
        dgCOAJournal.Rows.Clear()
        dgCOAExclude.Rows.Clear()
        dgvElimination.Rows.Clear()
        dgvUserDefinePercentage.Rows.Clear()
        'clear entity exclude select checkbox
        For intI = 0 To dgEntityExclude.RowCount - 1
            dgEntityExclude.Rows(intI).Cells("Select").Value = False
        Next

        For intI = 0 To dgvElimination.RowCount - 1
            dgvElimination.Rows(intI).Cells("Select").Value = True
        Next
        numTracehold.Text = "0"

        ' Detail-entry rows are also kept and unticked, so no entity is selected after a reset.
        With dgDetailEntry
            If .Rows.Count > 0 Then
                For intI = 0 To dgDetailEntry.Rows.Count - 1
                    dgDetailEntry.Rows(intI).Cells("Select").Value = False
                Next
            End If
        End With

        txtRevenueAggregateCode.Text = "Rev - "
        txtRevRemarks.Text = ""
        txtUnrealProfitAggregateCode.Text = "UP - "
        txtUPRemarks.Text = ""

        cboSegmentAllocateVariance.Enabled = False

        chkRevenueEntitySegment.Checked = True
    End Sub

    ''' <summary>
    ''' With "show all" off, only elimination rows missing a Percentage or a TaxCategory stay
    ''' visible. With it on, every row is shown again. Either way, nothing changes while bExitLoad
    ''' is True.
    ''' </summary>
    Private Sub chkEliminationShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEliminationShowAll.CheckedChanged
        Dim intI As Integer
        If chkEliminationShowAll.Checked = False Then
            If bExitLoad = False Then
                With dgvElimination
                    If .RowCount > 0 Then
                        For intI = 0 To .RowCount - 1
                            ' IsDBStrNull is compared with "", so a null cell counts as blank
                            ' here. A row is hidden only when both values are filled in.
                            If clsExtended.IsDBStrNull(.Rows(intI).Cells("Percentage").Value) = "" Or clsExtended.IsDBStrNull(.Rows(intI).Cells("TaxCategory").Value) = "" Then
                                .Rows(intI).Visible = True
                            Else
                                .Rows(intI).Visible = False
                            End If
                        Next
                    End If
                End With
                bExitLoad = False
            End If
        Else
            If bExitLoad = False Then
                With dgvElimination
                    If .RowCount > 0 Then
                        For intI = 0 To .RowCount - 1
                            .Rows(intI).Visible = True
                        Next
                    End If
                End With
                bExitLoad = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the aggregate text before the helper sets up cboAggregate for the new group setting,
    ''' so a value picked under the old setting is not carried over.
    ''' </summary>
    Private Sub chkIsGroup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIsGroup.CheckedChanged
        cboAggregate.Text = ""
        pclsJournal.gf_IntializeForm(chkIsGroup, cboAggregate)
    End Sub

    ''' <summary>
    ''' Sets the Select cell of every detail-entry row to match the "select all" checkbox. Each cell
    ''' is selected while its value is written and deselected afterwards.
    ''' </summary>
    Private Sub chkSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckedChanged
        Dim intI As Integer

        With dgDetailEntry
            If .Rows.Count > 0 Then
                For intI = 0 To .Rows.Count - 1
                    .Rows(intI).Cells("Select").Selected = True
                    If chkSelectAll.Checked = True Then
                        .Rows(intI).Cells("Select").Value = True
                    Else
                        .Rows(intI).Cells("Select").Value = False
                    End If
                    .Rows(intI).Cells("Select").Selected = False
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Ticks or unticks every inventory-code row at once. btnAutoGen and the tab checks both read
    ''' these Select flags.
    ''' </summary>
    Private Sub chkInvSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInvSelectAll.CheckedChanged
        Dim intI As Integer
        With dgCOASelect
            If .Rows.Count > 0 Then
                For intI = 0 To .Rows.Count - 1
                    If chkInvSelectAll.Checked Then
                        .Rows(intI).Cells("Select").Value = True
                    Else
                        .Rows(intI).Cells("Select").Value = False
                    End If
                Next
            End If
        End With
    End Sub

    Private Sub chkAutoReversal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRevenueAutoReversal.CheckedChanged
        chkRevenueAutoReversalDetail(chkRevenueAutoReversal)
    End Sub

    Private Sub chkReclassType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRevenueReclassType.CheckedChanged
        chkRevenueAutoReversalDetail(chkRevenueReclassType)
    End Sub

    ''' <summary>
    ''' Shared by the auto-reversal and reclass-type handlers. The two options exclude each other,
    ''' so checking one disables the other, and either one disables the reminder and segment
    ''' options. Unchecking enables them all again. The control's Name decides which partner is
    ''' switched.
    ''' </summary>
    Private Sub chkRevenueAutoReversalDetail(ByRef chkObj As CheckBox)

        If chkObj.Checked Then
            ChkRevenueReminder.Enabled = False
            chkRevenueSegment.Enabled = False
            ' This compares the control name as a literal, so renaming the checkbox in the
            ' designer would send it down the reclass branch.
            If chkObj.Name = "chkRevenueAutoReversal" Then
                chkRevenueReclassType.Enabled = False
            Else
                chkRevenueAutoReversal.Enabled = False

            End If
        Else
            ChkRevenueReminder.Enabled = True
            chkRevenueSegment.Enabled = True
            If chkObj.Name = "chkRevenueAutoReversal" Then
                chkRevenueReclassType.Enabled = True
            Else
                chkRevenueAutoReversal.Enabled = True
            End If
        End If
        mblnDirty = clsData.Modified.Modified
    End Sub

    ''' <summary>
    ''' Handles both the segment and the reminder checkbox. If either is checked, the auto-reversal
    ''' and reclass options are disabled. They are enabled again only when both are clear.
    ''' </summary>
    Private Sub chkRevenueReminderSegment_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRevenueSegment.CheckedChanged, ChkRevenueReminder.CheckedChanged
        If ChkRevenueReminder.Checked Or chkRevenueSegment.Checked Then
            chkRevenueAutoReversal.Enabled = False
            chkRevenueReclassType.Enabled = False
        Else
            chkRevenueAutoReversal.Enabled = True
            chkRevenueReclassType.Enabled = True
        End If
        mblnDirty = clsData.Modified.Modified
    End Sub

    Private Sub chkUnrealProfAutoReversal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUnrealProfAutoReversal.CheckedChanged
        chkUnrealProfAutoReversalDetail(chkUnrealProfAutoReversal)
    End Sub

    Private Sub chkUnrealProfReclassType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUnrealProfReclassType.CheckedChanged
        chkUnrealProfAutoReversalDetail(chkUnrealProfReclassType)
    End Sub

    ''' <summary>
    ''' Same rules as the revenue version but with no segment option. Auto reversal and reclass type
    ''' exclude each other, and either one disables the reminder.
    ''' </summary>
    Private Sub chkUnrealProfAutoReversalDetail(ByRef chkObj As CheckBox)
        If chkObj.Checked Then
            ChkUnrealProfReminder.Enabled = False
            If chkObj.Name = "chkUnrealProfAutoReversal" Then
                chkUnrealProfReclassType.Enabled = False
            Else
                chkUnrealProfAutoReversal.Enabled = False
            End If
        Else
            ChkUnrealProfReminder.Enabled = True
            If chkObj.Name = "chkUnrealProfAutoReversal" Then
                chkUnrealProfReclassType.Enabled = True
            Else
                chkUnrealProfAutoReversal.Enabled = True
            End If
        End If
        mblnDirty = clsData.Modified.Modified
    End Sub

    ''' <summary>
    ''' The unrealised-profit reminder and the two reversal options exclude each other. Checking the
    ''' reminder disables both reversal checkboxes.
    ''' </summary>
    Private Sub ChkUnrealProfReminder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkUnrealProfReminder.CheckedChanged
        If ChkUnrealProfReminder.Checked Then
            chkUnrealProfAutoReversal.Enabled = False
            chkUnrealProfReclassType.Enabled = False
        Else
            chkUnrealProfAutoReversal.Enabled = True
            chkUnrealProfReclassType.Enabled = True
        End If
        mblnDirty = clsData.Modified.Modified
    End Sub

    ''' <summary>
    ''' Guards the tabs at indices 2 to 7. Leaving the entity tab for any of them needs at least two
    ''' ticked detail-entry rows, since elimination is between pairs of entities. Tabs 3, 4 and 7
    ''' also need at least one ticked inventory code.
    ''' </summary>
    Private Sub TabEntityCOASelection_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabEntityCOASelection.SelectedIndexChanged
        Dim intI As Integer, intJ As Integer, intDefaultCOA As Integer
        If TabEntityCOASelection.SelectedIndex = 2 Or TabEntityCOASelection.SelectedIndex = 3 Or TabEntityCOASelection.SelectedIndex = 4 Or TabEntityCOASelection.SelectedIndex = 5 Or TabEntityCOASelection.SelectedIndex = 6 Or TabEntityCOASelection.SelectedIndex = 7 Then
            intJ = 0

            With dgDetailEntry
                If .RowCount > 0 Then
                    For intI = 0 To .RowCount - 1
                        If .Rows(intI).Cells("Select").Value = True Then
                            intJ = intJ + 1
                        End If
                    Next
                End If
            End With

            ' The test is intJ < 2. For example, one ticked entity gives intJ = 1, so the user is
            ' sent back to TabpEntity and the inventory check is skipped.
            If intJ < 2 Then
                gclsError.gf_ErrorHandler("The total entity not allow less than one," & ChrW(13) & ChrW(10) & "please select entity more than one.", MessageBoxButtons.OK, MessageBoxIcon.Stop, True)
                TabEntityCOASelection.SelectTab("TabpEntity")
                Exit Sub
            End If

            If TabEntityCOASelection.SelectedIndex = 3 Or TabEntityCOASelection.SelectedIndex = 4 Or TabEntityCOASelection.SelectedIndex = 7 Then
                intDefaultCOA = 0

                With dgCOASelect
                    If .RowCount > 0 Then
                        For intI = 0 To .RowCount - 1
                            If .Rows(intI).Cells("Select").Value = True Then
                                intDefaultCOA = intDefaultCOA + 1
                            End If

                        Next
                    End If
                End With

                ' Sends the user to the default inventory tab when no code is ticked. This check
                ' is skipped whenever the entity check above fails.
                If intDefaultCOA = 0 Then
                    gclsError.gf_ErrorHandler("No default inventory code is selected at Inventory Code Selection Section.", MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                    TabEntityCOASelection.SelectTab("TabpCOADefault")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds every ordered pair of selected entities with each selected inventory code, applies
    ''' the exclusions, and fills dgCOA and dgCOAAll. The security and exclusion-grid checks must
    ''' pass first, or the method returns without building anything.
    ''' </summary>
    Private Sub btnAutoGen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoGen.Click
        Dim intI As Integer, intEntity As Integer, intEntityDeal As Integer, intCOA As Integer, strEntity As String, strEntityDeal As String, strCOA As String, strCOADesc As String, strEntityBook As String, strEntityDeal2 As String
        Dim drvDetailEntryView As DataRowView
        Dim dsMain As DataSet
        Dim dtSql1 As DataTable, dtSql2 As DataTable
        Dim dtvSort As DataView
        Dim intReturn As Integer, intK As Integer, intL As Integer, intM As Integer, intCOASelected As Integer
        Dim dtNewOneRow As DataRow
        Dim dtCOASelected As DataTable
        Dim drvWorking() As DataRow
        Dim dgRowAdd As DataGridViewRow
        Dim dtEntities As DataTable

        If pclsclsMAdvIntercoEliminationSetup.gf_ValidateBatchProcessUserSecurities = False Then
            Exit Sub
        End If

        ' Both grids are emptied before validation. The fill steps below add rows by count and
        ' then write them by index from 0, so they depend on the grids starting empty.
        With dgCOA
            .Rows.Clear()

        End With

        With dgCOAAll
            .Rows.Clear()

        End With

        If pclsTrxInterco.gf_ValidateDgDetail_dgCOAExclude(objErrorProvider, dgCOAExclude) = False Then
            TabEntityCOASelection.SelectTab("TabpCOAExclude")
            Exit Sub
        End If

        ' All columns are strings, so entity and stock codes are kept as text. This is why the
        ' Select filter further down quotes its values.
        dsMain = New DataSet("COA")
        dtSql1 = dsMain.Tables.Add("COA")
        With dtSql1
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

        ' ** New DataTable
        dtEntities = New DataTable
        With dtEntities
            .Columns.Add("EntityCode", GetType(System.String))
            .Columns.Add("EntityDesc", GetType(System.String))
            .Columns.Add("EntityReference", GetType(System.String))
        End With

        dtvSort = dtEntities.DefaultView
        dtvSort.Sort = "EntityCode"

        With dgDetailEntry
            If .RowCount > 0 Then
                For intI = 0 To .RowCount - 1
                    If CBool(.Rows(intI).Cells("Select").Value) Then
                        ' Find returns -1 when the code is not yet in the view. Only then is a new
                        ' entity row added.
                        intReturn = dtvSort.Find(clsExtended.IsDBNumberNull(.Rows(intI).Cells("Fin_Entity_Main_Code").Value))
                        If intReturn = -1 Then
                            drvDetailEntryView = dtvSort.AddNew()

                            drvDetailEntryView("EntityCode") = clsExtended.IsDBNumberNull(.Rows(intI).Cells("Fin_Entity_Main_Code").Value)
                            drvDetailEntryView("EntityDesc") = clsExtended.IsDBStrNull(.Rows(intI).Cells("Description").Value)
                            drvDetailEntryView("EntityReference") = clsExtended.IsDBStrNull(.Rows(intI).Cells("EntityReference").Value)

                            ' EndEdit commits the new row into dtEntities so later Find calls see it.
                            drvDetailEntryView.EndEdit()
                        End If

                    End If
                Next
            End If
        End With
        ' The outer and inner loops both walk the same distinct entity rows. The intEntity <>
        ' intEntityDeal test skips self-pairs, so n entities give n×(n−1) ordered pairs, both A→B
        ' and B→A.
        With dtvSort
            If .Table.Rows.Count > 0 Then
                For intI = 0 To .Table.Rows.Count - 1

                    intEntity = clsExtended.IsDBNumberNull(.Table.Rows(intI)("EntityCode"))
                    strEntity = clsExtended.IsDBStrNull(.Table.Rows(intI)("EntityDesc"))
                    strEntityBook = clsExtended.IsDBStrNull(.Table.Rows(intI)("EntityReference"))

                    If intEntity = 0 Then
                        GoTo JumpOverEntity
                    End If

                    If .Table.Rows.Count > 0 Then
                        For intK = 0 To .Table.Rows.Count - 1

                            intEntityDeal = clsExtended.IsDBNumberNull(.Table.Rows(intK)("EntityCode"))
                            strEntityDeal = clsExtended.IsDBStrNull(.Table.Rows(intK)("EntityDesc"))
                            strEntityDeal2 = clsExtended.IsDBStrNull(.Table.Rows(intK)("EntityReference"))

                            If intEntityDeal = 0 Then
                                GoTo JumpInnerEntity
                            End If

                            If intEntity <> intEntityDeal Then

                                'dgCOASelect
                                If dgCOASelect.RowCount > 0 Then
                                    For intL = 0 To dgCOASelect.RowCount - 1
                                        If CBool(dgCOASelect.Rows(intL).Cells("Select").Value) Then
                                            ' A ticked inventory row whose Fin_Adv_StockCode reads
                                            ' as 0 adds nothing. For example, 3 entities and 2
                                            ' ticked non-zero codes give 6 pairs × 2 = 12 rows in
                                            ' dtSql1.
                                            intCOA = clsExtended.IsDBNumberNull(dgCOASelect.Rows(intL).Cells("Fin_Adv_StockCode").Value)
                                            strCOA = clsExtended.IsDBStrNull(dgCOASelect.Rows(intL).Cells("Code").Value)
                                            strCOADesc = clsExtended.IsDBStrNull(dgCOASelect.Rows(intL).Cells("Description").Value)
                                            If intCOA <> 0 Then
                                                dtNewOneRow = dtSql1.NewRow
                                                dtNewOneRow("DescEntity") = strEntity
                                                dtNewOneRow("Fin_Interco_EntityCode") = intEntity
                                                dtNewOneRow("DescEntityDeal") = strEntityDeal
                                                dtNewOneRow("Fin_Interco_EntityDealCode") = intEntityDeal
                                                dtNewOneRow("COA_Code") = strCOA
                                                dtNewOneRow("Description") = strCOADesc
                                                dtNewOneRow("Fin_COA_Code") = intCOA
                                                dtNewOneRow("EntityReference") = strEntityBook
                                                dtNewOneRow("DealEntityReference") = strEntityDeal2
                                                dtSql1.Rows.Add(dtNewOneRow)
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        Next
                    End If
JumpInnerEntity:
                Next
            End If
        End With
JumpOverEntity:
        ' Passes the exclusion grid and the dataset to the helper after every pairing has been
        ' built. The summary and detail grids below are both filled from dsMain.Tables(0), so they
        ' show whatever rows remain after this call.
        pclsclsMAdvIntercoEliminationSetup.gf_ExcludeEntitiesCOA(dgCOAExclude, dsMain)

        intCOASelected = 0
        ' The number of ticked default stock codes. A pair is "All" only when its remaining row
        ' count equals this number.
        intCOASelected = pclsclsMAdvIntercoEliminationSetup.gf_CheckStockDefaultSelectedCount(dgCOASelect)

        If dsMain.Tables.Count > 0 Then
            dtSql2 = dsMain.Tables(0)
            If dtSql2.Rows.Count > 0 Then
                With dtSql2.DefaultView
                    ' ToTable with distinct = True keeps one row per entity pair and its
                    ' references, dropping the per-code columns. This gives one dgCOA line per
                    ' pair.
                    dtCOASelected = .ToTable(True, "DescEntity", "Fin_Interco_EntityCode", "DescEntityDeal", "Fin_Interco_EntityDealCode", "EntityReference", "DealEntityReference")
                    If dtCOASelected.Rows.Count > 0 Then
                        dgCOA.Rows.Add(dtCOASelected.Rows.Count)

                        For intI = 0 To dtCOASelected.Rows.Count - 1
                            dgRowAdd = dgCOA.Rows(intI)

                            dgRowAdd.Cells(0).Value = dtCOASelected.Rows(intI)("DescEntity")
                            dgRowAdd.Cells(1).Value = dtCOASelected.Rows(intI)("DescEntityDeal")
                            ' Cell Values show the descriptions, while the Tags carry the entity
                            ' codes used by the Select filter below.
                            dgRowAdd.Cells(0).Tag = dtCOASelected.Rows(intI)("Fin_Interco_EntityCode")
                            dgRowAdd.Cells(1).Tag = dtCOASelected.Rows(intI)("Fin_Interco_EntityDealCode")
                            intM = 0
                            ' Counts this pair's rows left after exclusion. For example, with 2
                            ' ticked codes and one excluded for A→B, intM = 1, so the pair is
                            ' marked "Partial". If both codes remain, intM = 2 and it is marked
                            ' "All".
                            drvWorking = dtSql2.Select("Fin_Interco_EntityCode = '" & dgRowAdd.Cells(0).Tag & "' AND " & "Fin_Interco_EntityDealCode = '" & dgRowAdd.Cells(1).Tag & "'")
                            intM = drvWorking.Length

                            If intCOASelected = intM Then
                                dgRowAdd.Cells(2).Value = "All"
                            Else
                                dgRowAdd.Cells(2).Value = "Partial"
                            End If

                            dgRowAdd.Cells("BookEntityReference").Value = dtCOASelected.Rows(intI)("EntityReference")
                            dgRowAdd.Cells("DealEntityReference").Value = dtCOASelected.Rows(intI)("DealEntityReference")
                        Next

                    End If
                End With
            End If
        End If

        ' Tables(0) is indexed directly here, so this step relies on the COA table that was added
        ' to dsMain above.
        If dsMain.Tables(0).Rows.Count > 0 Then
            Dim dtDup As DataTable
            dtDup = dsMain.Tables(0)
            ' dgCOAAll gets exactly one grid row per remaining row in dtSql1, matched by index.
            dgCOAAll.Rows.Add(dtDup.Rows.Count)

            For intI = 0 To dtDup.Rows.Count - 1
                Dim dtDupOneRow As DataRow
                Dim dgRowOne As DataGridViewRow
                dgRowOne = dgCOAAll.Rows(intI)
                dtDupOneRow = dtDup.Rows(intI)

                dgRowOne.Cells(0).Value = dtDupOneRow("DescEntity")
                dgRowOne.Cells(1).Value = dtDupOneRow("DescEntityDeal")
                dgRowOne.Cells(2).Value = dtDupOneRow("COA_Code")
                dgRowOne.Cells(3).Value = dtDupOneRow("Description")
                dgRowOne.Cells(0).Tag = dtDupOneRow("Fin_Interco_EntityCode")
                dgRowOne.Cells(1).Tag = dtDupOneRow("Fin_Interco_EntityDealCode")
                ' Both the code and description cells carry Fin_COA_Code as their Tag, so either
                ' cell gives the stock code for that row.
                dgRowOne.Cells(2).Tag = dtDupOneRow("Fin_COA_Code")
                dgRowOne.Cells(3).Tag = dtDupOneRow("Fin_COA_Code")
                dgRowOne.Cells("BookEntityReference").Value = dtDupOneRow("EntityReference")
                dgRowOne.Cells("DealEntityReference").Value = dtDupOneRow("DealEntityReference")
            Next

        End If
    End Sub

End Class
