' Applies one select-all check box to the dgSubMenu privilege grid and to
' pclsGroupAccess.dtblGroupAccess, the table shared with the rest of the form, by matching each
' grid row's UserPrivilege_DetailCode to a table entry. The grid is walked twice, in a fixed
' order. The first walk copies the switch into each row's editable cells and table entry. It then
' reads that row's own Process or Save cell and pushes Save and Delete grants onto dependent
' codes, always in the table and for many codes in the grid as well. The second walk reads only
' the table, after every grant is written, and ticks grid cells that are still clear.
' Me.blnIsFormLoad stays raised across both walks.
Partial Public Class M_GroupAccess
    Inherits bsForm
    ''' <summary>
    ''' This runs when the select-all switch changes. The first pass copies the switch state into
    ''' every editable Save, Process and Delete cell and into the matching dtblGroupAccess row. For
    ''' each row whose Process (or, for some screens, Save) ends up set, it then grants Save and
    ''' Delete on the screens and setups that row depends on. The second pass ticks dependent grid
    ''' cells that are still clear when the table shows a tool needing them. Only chkObj.Checked is
    ''' read.
    ''' </summary>
    Private Sub pf_SelectAll_CheckedChanged_Detail(ByRef chkObj As CheckBox)
        ' The flag stays True for the whole method and is reset only at the last line. Code that
        ' checks it therefore sees every grid edit below as part of this one change.
        Me.blnIsFormLoad = True
        ' Running tally of rows returned by the second-walk queries. Each case assigns it before
        ' testing it, so no value carries from one row or case to the next; only the JournalMaster
        ' case adds two query lengths together.
        Dim count As Integer
        ' Holds the table entries whose code equals the current grid row's code. It is replaced on
        ' every row, and only its first element is ever written.
        Dim dtRowSave() As DataRow
        ' Each array below holds one DataTable.Select result only while a single case uses it.
        ' Several are shared by more than one case and by both walks, and each use assigns the
        ' array afresh before reading it, so none passes data from one case to another.
        Dim dtRowSaveProcess() As DataRow
        Dim dtRowSaveProcess0() As DataRow
        Dim dtRowSaveProcess0Del() As DataRow
        Dim dtRowSaveProcess00() As DataRow
        Dim dtRowSaveProcess00Del() As DataRow
        Dim dtRowSaveProcess1() As DataRow
        Dim dtRowSaveProcess2() As DataRow
        Dim dtRowSaveProcess2Del() As DataRow
        Dim dtRowSaveProcess3() As DataRow
        Dim dtRowSaveProcess33() As DataRow
        Dim dtRowSaveProcessCOA() As DataRow
        Dim dtRowSaveProcessCurrency() As DataRow
        Dim dtRowSaveProcessCurrency0() As DataRow
        Dim dtRowSaveProcessImportExportCOA() As DataRow
        Dim dtRowSaveProcessImportExportCOADel() As DataRow
        ' Shared by the Save-keyed screens case, the JournalEntry case and the JrEntryImpTool
        ' group in the first walk, and by the InterCoDiv reverse rule in the second walk.
        Dim dtRowSaveProcessJournalMaster() As DataRow
        Dim dtRowSaveProcessJournalMasterDel() As DataRow
        ' PreTBYearEnd holds the grant targets of PreTBYearEndW in the first walk, while
        ' PreTBYearEndW holds the source lookup for the PreTBAdjJr case in the second walk.
        Dim dtRowSaveProcessPreTBYearEnd() As DataRow
        Dim dtRowSaveProcessPreTBYearEndW() As DataRow
        Dim dtRowSaveProcessNTFSVarPostBatch() As DataRow
        Dim dtRowSaveProcessBacthImExStockTrans() As DataRow
        Dim dtRowSaveProcessBatchSOPLInvAdjTrans() As DataRow
        Dim dtRowSaveProcessImpExSOPLInvAdjSetup() As DataRow
        Dim dtRowSaveProcessImExAdvIntercoSetup() As DataRow
        Dim dtRowSaveProcessImExCompModuleSetup() As DataRow
        Dim dtRowSaveProcessBacthImExIntercoTrnx() As DataRow
        Dim dtRowSaveProcessOCIWizardBatch() As DataRow
        Dim dtRowSaveProcessImpExpOCITool() As DataRow
        Dim dtRowSaveProcessImportCFTransDesc() As DataRow
        Dim dtRowSaveProcessImpExpCFTemplate() As DataRow
        Dim dtRowSaveProcessCFDataEntry() As DataRow
        Dim dtRowSaveProcessCFDataEntryDel() As DataRow
        Dim dtRowSaveProcessImpExpSOCIETool() As DataRow
        Dim dtRowSaveProcessImpExpDataExtTool() As DataRow
        Dim dtRowSaveProcessImpExpXBRLTool() As DataRow
        Dim dtRowSaveProcessImpExpNTFSSetupTool() As DataRow
        Dim dtRowSaveProcessSOCIEBatch() As DataRow
        Dim dtRowSaveProcessBudget() As DataRow

        'Grid Sub-Menu
        With Me.dgSubMenu
            ' With no columns or no rows, nothing changes. The flag is still raised and reset.
            If .Columns.Count > 0 Then
                ' A grid with columns but no rows skips the whole first walk. The second walk
                ' repeats both guards on its own, so it is skipped the same way.
                If .Rows.Count > 0 Then
                    ' This holds the name of the column that carries each row's privilege code.
                    Const strCol_SubMenuDetailCode As String = "UserPrivilege_DetailCode"

                    ' Declared once outside the loop and overwritten with each row's code before
                    ' any use.
                    Dim strSubMenuDetailCode As String = ""
                    ' Rows are visited top to bottom by index. The grant loops inside scan every
                    ' row again, so rows above or below i can be ticked while row i is handled,
                    ' and a row handled later can overwrite those ticks through its own copy step.
                    For i As Integer = 0 To .Rows.Count - 1
                        ' The privilege code picks both the table row and the case below. Each row
                        ' is checked against the table on its own, one row at a time.
                        strSubMenuDetailCode = .Rows(i).Cells(strCol_SubMenuDetailCode).Value
                        ' Cells marked ReadOnly keep their current value. The grant loops further
                        ' down write grid cells directly and do not check ReadOnly.
                        If Not .Rows(i).Cells("GA_Save").ReadOnly = True Then
                            ' Example: the switch is cleared, COAMapTool sits at row 2 with a
                            ' read-only Process cell holding True, and COAMapping sits at row 5
                            ' with editable cells. Row 2 ticks COAMapping's Save and Delete. Row
                            ' 5's copy then sets them back to False. The second walk's COAMapping
                            ' case finds COAMapTool's table Process and ticks them again.
                            .Rows(i).Cells("GA_Save").Value = chkObj.Checked
                        End If
                        ' Process is written before the Select Case below reads it, so each case
                        ' sees this row's new Process value and not the one it had before the
                        ' switch changed.
                        If Not .Rows(i).Cells("GA_Process").ReadOnly = True Then
                            .Rows(i).Cells("GA_Process").Value = chkObj.Checked
                        End If
                        ' Example: a Delete cell that is read-only and False stays False even with
                        ' the switch on, and the copy below writes that False into the table
                        ' entry's Delete.
                        If Not .Rows(i).Cells("GA_Delete").ReadOnly = True Then
                            .Rows(i).Cells("GA_Delete").Value = chkObj.Checked
                        End If
                        ' Single quotes are doubled so that a code containing an apostrophe still
                        ' forms a valid DataTable.Select filter.
                        dtRowSave = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode='" & Replace(strSubMenuDetailCode, "'", "''") & "'")
                        ' Only the first matching table row is updated. When no row matches, the
                        ' grid cells change but the table does not, and the table-based checks
                        ' later see the old values.
                        If dtRowSave.Length > 0 Then
                            ' This copy runs for every row. A grant that an earlier row wrote only
                            ' into this row's table entry is replaced here by the grid value. For
                            ' editable cells that value is the switch state; read-only cells keep
                            ' whatever they held.
                            dtRowSave(0).Item("GA_Save") = .Rows(i).Cells("GA_Save").Value
                            ' The grant loops never write GA_Process into the table, so this copy
                            ' is the only step that changes a table Process flag. The second
                            ' walk's GA_Process = 1 filters therefore see each Process value as it
                            ' stood after this row's copy.
                            dtRowSave(0).Item("GA_Process") = .Rows(i).Cells("GA_Process").Value
                            dtRowSave(0).Item("GA_Delete") = .Rows(i).Cells("GA_Delete").Value
                        End If
                        ' Codes with no Case get only the copy above. Several codes are both grant
                        ' targets and sources. A target's own case reads its grid cell and not its
                        ' table entry, so a grant that reached only the table does not set off
                        ' that target's own grants.
                        Select Case strSubMenuDetailCode
                            Case "GrpRestructuring"
                                ' The test reads the grid cell after it was set above. For an
                                ' editable Process cell this is the switch state; for a read-only
                                ' one it is the cell's own value. Every case below follows the
                                ' same rule.
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    ' In this case grants go to dtblGroupAccess only. The grid
                                    ' cells for these codes are ticked later by their own cases in
                                    ' the second pass.
                                    dtRowSaveProcess = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('JournalEntry','GoodwillGrp', 'JournalMaster', 'OCISetup', 'OCITrans')")
                                    ' Select returns an empty array when none of the listed codes
                                    ' is in the table, and then nothing is granted. Each matching
                                    ' table entry is granted once, whatever order Select returns
                                    ' them in.
                                    If dtRowSaveProcess.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcess.Length - 1
                                            ' Select hands back the DataRow objects that belong to
                                            ' dtblGroupAccess, so writing Item here changes the
                                            ' shared table itself and not a copy.
                                            dtRowSaveProcess(j).Item("GA_Save") = True
                                            ' JournalMaster gets Save but not Delete from this
                                            ' grant and from the matching journal grants below.
                                            If Not dtRowSaveProcess(j).Item("UserPrivilege_DetailCode") = "JournalMaster" Then
                                                ' The exclusion tests each row's own code, so
                                                ' JournalEntry, GoodwillGrp, OCISetup and OCITrans
                                                ' get Delete and JournalMaster does not, whatever
                                                ' order the rows come in.
                                                dtRowSaveProcess(j).Item("GA_Delete") = True
                                            End If
                                        Next
                                    End If
                                End If
                            ' This is the same grant as GrpRestructuring, except that
                            ' GoodwillMonthly takes the place of GoodwillGrp. The second walk's
                            ' GoodwillMonthly case lists this code together with ImportAssoTB.
                            Case "ImportTBSubGrp"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    dtRowSaveProcess2 = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('JournalEntry', 'GoodwillMonthly', 'JournalMaster', 'OCISetup', 'OCITrans')")
                                    If dtRowSaveProcess2.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcess2.Length - 1
                                            dtRowSaveProcess2(j).Item("GA_Save") = True
                                            ' As with GrpRestructuring, nothing here touches the
                                            ' grid. GoodwillMonthly, OCISetup and OCITrans get
                                            ' their grid ticks from their own second-walk cases.
                                            If Not dtRowSaveProcess2(j).Item("UserPrivilege_DetailCode") = "JournalMaster" Then
                                                dtRowSaveProcess2(j).Item("GA_Delete") = True
                                            End If
                                        Next
                                    End If
                                End If
                            ' This grant reaches JournalMaster and the two OCI entries but not
                            ' JournalEntry. In the same way, HistGrpStructSubsi appears in the
                            ' second walk's JournalMaster, OCISetup and OCITrans lists but not in
                            ' the JournalEntry list.
                            Case "HistGrpStructSubsi"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    dtRowSaveProcess2Del = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('JournalMaster', 'OCISetup', 'OCITrans')")
                                    If dtRowSaveProcess2Del.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcess2Del.Length - 1
                                            dtRowSaveProcess2Del(j).Item("GA_Save") = True
                                            If Not dtRowSaveProcess2Del(j).Item("UserPrivilege_DetailCode") = "JournalMaster" Then
                                                dtRowSaveProcess2Del(j).Item("GA_Delete") = True
                                            End If
                                        Next
                                    End If
                                End If
                            ' This grant reaches JournalEntry, GoodwillMonthly and JournalMaster
                            ' but neither OCI entry. In the same way, ImportAssoTB is absent from
                            ' the second walk's OCISetup and OCITrans lists.
                            Case "ImportAssoTB"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    dtRowSaveProcess3 = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('JournalEntry','GoodwillMonthly', 'JournalMaster')")
                                    If dtRowSaveProcess3.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcess3.Length - 1
                                            dtRowSaveProcess3(j).Item("GA_Save") = True
                                            If Not dtRowSaveProcess3(j).Item("UserPrivilege_DetailCode") = "JournalMaster" Then
                                                dtRowSaveProcess3(j).Item("GA_Delete") = True
                                            End If
                                        Next
                                    End If
                                End If
                            ' Four codes share one grant to JournalEntry and JournalMaster.
                            ' InterCoTrans and AdvInterCoTrans are also targets of other grants,
                            ' but those grants write only Save and Delete, never Process, so being
                            ' granted does not make them fire this case.
                            Case "ReinstateHistVal", "InterCoTrans", "AdvInterCoTrans", "CompareModuleTranx"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    dtRowSaveProcess33 = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('JournalEntry', 'JournalMaster')")
                                    If dtRowSaveProcess33.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcess33.Length - 1
                                            dtRowSaveProcess33(j).Item("GA_Save") = True
                                            If Not dtRowSaveProcess33(j).Item("UserPrivilege_DetailCode") = "JournalMaster" Then
                                                dtRowSaveProcess33(j).Item("GA_Delete") = True
                                            End If
                                        Next
                                    End If
                                End If
                            ' This case is keyed on Save rather than Process. It matches the
                            ' GA_Save = 1 half of the JournalMaster check in the second pass.
                            Case "PreTBAdjJr", "NTFSTrans", "OCITrans", "SegmentTrans", "BudgetTrans"
                                ' Example: with the switch on and PreTBAdjJr's Save editable, its
                                ' grid Save becomes True at the copy, this test passes, and the
                                ' JournalMaster table entry gets Save. With the switch off, the
                                ' test passes only for a read-only Save cell that already holds
                                ' True.
                                If .Rows(i).Cells("GA_Save").Value = True Then
                                    ' Only the table row changes here. The JournalMaster grid cell
                                    ' is ticked in the second pass, which counts these codes' Save
                                    ' flags.
                                    dtRowSaveProcessJournalMaster = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('JournalMaster')")
                                    If dtRowSaveProcessJournalMaster.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessJournalMaster.Length - 1
                                            ' Only Save is written, so JournalMaster's Delete
                                            ' keeps whatever the copy step or another grant gave
                                            ' it.
                                            dtRowSaveProcessJournalMaster(j).Item("GA_Save") = True
                                        Next
                                    End If
                                End If
                            ' With Process on for either tool, COAMapping gets both rights in the
                            ' table and in every COAMapping grid row.
                            Case "BatchDeleteCOA", "COAMapTool"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    ' Using '=' with one code selects the same entries that IN
                                    ' would. If the table holds more than one COAMapping entry,
                                    ' the loop grants every one of them.
                                    dtRowSaveProcessCOA = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode = 'COAMapping'")
                                    If dtRowSaveProcessCOA.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessCOA.Length - 1
                                            dtRowSaveProcessCOA(j).Item("GA_Save") = True
                                            dtRowSaveProcessCOA(j).Item("GA_Delete") = True
                                        Next
                                    End If
                                    ' The grid is scanned again for the dependent row because its
                                    ' position is not known. Every row with that code is ticked,
                                    ' read-only or not.
                                    For k As Integer = 0 To Me.dgSubMenu.Rows.Count - 1
                                        ' Me.dgSubMenu is the grid the With block names. Rows are
                                        ' matched only on the code cell, and rows with any other
                                        ' code are left alone.
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "COAMapping" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Save").Value = True
                                            Me.dgSubMenu.Rows(k).Cells("GA_Delete").Value = True
                                        End If
                                    Next
                                End If
                            ' This grant reaches two targets in the table, COAMapping and
                            ' CashFlowSetup, but only one of them in the grid.
                            Case "ImportExportCOA"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    ' CashFlowSetup is granted in the table, but the grid loop
                                    ' below ticks only COAMapping. The CashFlowSetup grid cells
                                    ' are ticked by its case in the second pass.
                                    dtRowSaveProcessImportExportCOA = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('COAMapping','CashFlowSetup')")
                                    If dtRowSaveProcessImportExportCOA.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessImportExportCOA.Length - 1
                                            dtRowSaveProcessImportExportCOA(j).Item("GA_Save") = True
                                            dtRowSaveProcessImportExportCOA(j).Item("GA_Delete") = True
                                        Next
                                    End If
                                    For k As Integer = 0 To Me.dgSubMenu.Rows.Count - 1
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "COAMapping" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Save").Value = True
                                            Me.dgSubMenu.Rows(k).Cells("GA_Delete").Value = True
                                        End If
                                    Next
                                End If
                            ' JournalEntry is both a source and a target. This case reads its grid
                            ' Save cell, which for an editable cell holds just the switch state,
                            ' so a table-only grant to JournalEntry from another tool does not
                            ' trigger it. Its own grant reaches JournalMaster Save only.
                            Case "JournalEntry"
                                If .Rows(i).Cells("GA_Save").Value = True Then
                                    dtRowSaveProcessJournalMaster = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('JournalMaster')")
                                    If dtRowSaveProcessJournalMaster.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessJournalMaster.Length - 1
                                            dtRowSaveProcessJournalMaster(j).Item("GA_Save") = True
                                        Next
                                    End If
                                    ' Unlike the Save-keyed case above, this grant also ticks the
                                    ' JournalMaster grid cell, not just its table row.
                                    For k As Integer = 0 To Me.dgSubMenu.Rows.Count - 1
                                        ' Every grid row coded JournalMaster gets Save. Delete is
                                        ' left alone, matching the table grant just above.
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "JournalMaster" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Save").Value = True
                                        End If
                                    Next
                                End If
                            ' InterCoDiv is in this group and is also a target of the cash-flow
                            ' entry tools further down. That grant writes InterCoDiv's Save and
                            ' Delete, not its Process, so it cannot fire this case.
                            Case "JrEntryImpTool", "RJETranx", "SmallBalElimination", "InterCoDiv"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    dtRowSaveProcessJournalMaster = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('JournalEntry', 'JournalMaster')")
                                    If dtRowSaveProcessJournalMaster.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessJournalMaster.Length - 1
                                            dtRowSaveProcessJournalMaster(j).Item("GA_Save") = True
                                            If Not dtRowSaveProcessJournalMaster(j).Item("UserPrivilege_DetailCode") = "JournalMaster" Then
                                                dtRowSaveProcessJournalMaster(j).Item("GA_Delete") = True
                                            End If
                                        Next
                                    End If
                                    ' JournalEntry gets Save and Delete in the grid and
                                    ' JournalMaster only Save, the same as in the table grant
                                    ' above.
                                    For k As Integer = 0 To Me.dgSubMenu.Rows.Count - 1
                                        ' Or evaluates both comparisons. The rows that match get
                                        ' Save here, and the next If adds Delete on JournalEntry
                                        ' rows alone.
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "JournalMaster" _
                                        Or Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "JournalEntry" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Save").Value = True
                                        End If
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "JournalEntry" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Delete").Value = True
                                        End If
                                    Next
                                End If
                            ' Currency grants Save and Delete to its own entry when its Process is
                            ' on. Both the table and the grid are searched by code rather than
                            ' reusing row i.
                            Case "Currency"
                                ' Here the source and the target are the same code. With Process
                                ' True on a Currency row, every Currency entry in the table and in
                                ' the grid gets Save and Delete, read-only cells included.
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    dtRowSaveProcessCurrency = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('Currency')")
                                    If dtRowSaveProcessCurrency.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessCurrency.Length - 1
                                            dtRowSaveProcessCurrency(j).Item("GA_Save") = True
                                            dtRowSaveProcessCurrency(j).Item("GA_Delete") = True
                                        Next
                                    End If
                                    For k As Integer = 0 To Me.dgSubMenu.Rows.Count - 1
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "Currency" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Save").Value = True
                                        End If
                                        ' The second If repeats the test of the first, so one pass
                                        ' over k gives a Currency row both ticks.
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "Currency" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Delete").Value = True
                                        End If
                                    Next
                                End If
                            ' The table gets PreTBAdjJr Save and Delete and JournalMaster Save.
                            ' PreTBYearEndW is also listed in the second walk's JournalMaster
                            ' case, which supplies the grid tick that this case leaves out.
                            Case "PreTBYearEndW"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    dtRowSaveProcessPreTBYearEnd = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('PreTBAdjJr', 'JournalMaster')")
                                    If dtRowSaveProcessPreTBYearEnd.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessPreTBYearEnd.Length - 1
                                            dtRowSaveProcessPreTBYearEnd(j).Item("GA_Save") = True
                                            If Not dtRowSaveProcessPreTBYearEnd(j).Item("UserPrivilege_DetailCode") = "JournalMaster" Then
                                                dtRowSaveProcessPreTBYearEnd(j).Item("GA_Delete") = True
                                            End If
                                        Next
                                    End If
                                    ' Only PreTBAdjJr is ticked in the grid here. JournalMaster's
                                    ' grid Save comes from the second pass.
                                    For k As Integer = 0 To Me.dgSubMenu.Rows.Count - 1
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "PreTBAdjJr" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Save").Value = True
                                            Me.dgSubMenu.Rows(k).Cells("GA_Delete").Value = True
                                        End If
                                    Next
                                End If
                            ' This has the same shape as PreTBYearEndW, with NTFSTrans as the
                            ' target. NTFSVarPostBatch is likewise listed in the second walk's
                            ' JournalMaster case.
                            Case "NTFSVarPostBatch"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    dtRowSaveProcessNTFSVarPostBatch = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('NTFSTrans', 'JournalMaster')")
                                    If dtRowSaveProcessNTFSVarPostBatch.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessNTFSVarPostBatch.Length - 1
                                            dtRowSaveProcessNTFSVarPostBatch(j).Item("GA_Save") = True
                                            If Not dtRowSaveProcessNTFSVarPostBatch(j).Item("UserPrivilege_DetailCode") = "JournalMaster" Then
                                                dtRowSaveProcessNTFSVarPostBatch(j).Item("GA_Delete") = True
                                            End If
                                        Next
                                    End If
                                    ' Only NTFSTrans is ticked in the grid here. JournalMaster's
                                    ' grid Save comes from the second pass.
                                    For k As Integer = 0 To Me.dgSubMenu.Rows.Count - 1
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "NTFSTrans" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Save").Value = True
                                            Me.dgSubMenu.Rows(k).Cells("GA_Delete").Value = True
                                        End If
                                    Next
                                End If
                            ' Two import tools grant AdvInterCoTrans, JournalEntry and
                            ' JournalMaster in the table but tick only AdvInterCoTrans in the
                            ' grid. The JournalEntry and JournalMaster grid cells come from the
                            ' second walk, whose lists include both tool codes.
                            Case "BacthImExStockTrans", "ImpExpAdvInterco"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    dtRowSaveProcessBacthImExStockTrans = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('AdvInterCoTrans', 'JournalEntry', 'JournalMaster')")
                                    If dtRowSaveProcessBacthImExStockTrans.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessBacthImExStockTrans.Length - 1
                                            dtRowSaveProcessBacthImExStockTrans(j).Item("GA_Save") = True
                                            If Not dtRowSaveProcessBacthImExStockTrans(j).Item("UserPrivilege_DetailCode") = "JournalMaster" Then
                                                dtRowSaveProcessBacthImExStockTrans(j).Item("GA_Delete") = True
                                            End If
                                        Next
                                    End If
                                    For k As Integer = 0 To Me.dgSubMenu.Rows.Count - 1
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "AdvInterCoTrans" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Save").Value = True
                                            Me.dgSubMenu.Rows(k).Cells("GA_Delete").Value = True
                                        End If
                                    Next
                                End If
                            ' This is a one-to-one grant: Process on ImExAdvIntercoSetup gives
                            ' AdvInterCoSetup Save and Delete in both the table and the grid. The
                            ' second walk's AdvInterCoSetup case checks this same tool's Process.
                            Case "ImExAdvIntercoSetup"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    dtRowSaveProcessImExAdvIntercoSetup = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('AdvInterCoSetup')")
                                    If dtRowSaveProcessImExAdvIntercoSetup.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessImExAdvIntercoSetup.Length - 1
                                            dtRowSaveProcessImExAdvIntercoSetup(j).Item("GA_Save") = True
                                            dtRowSaveProcessImExAdvIntercoSetup(j).Item("GA_Delete") = True
                                        Next
                                    End If
                                    For k As Integer = 0 To Me.dgSubMenu.Rows.Count - 1
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "AdvInterCoSetup" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Save").Value = True
                                            Me.dgSubMenu.Rows(k).Cells("GA_Delete").Value = True
                                        End If
                                    Next
                                End If
                            ' One-to-one grant to SOPLInvAdjSetup, checked again from the same
                            ' source by the SOPLInvAdjSetup case in the second walk.
                            Case "ImpExSOPLInvAdjSetup"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    dtRowSaveProcessImpExSOPLInvAdjSetup = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('SOPLInvAdjSetup')")
                                    If dtRowSaveProcessImpExSOPLInvAdjSetup.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessImpExSOPLInvAdjSetup.Length - 1
                                            dtRowSaveProcessImpExSOPLInvAdjSetup(j).Item("GA_Save") = True
                                            dtRowSaveProcessImpExSOPLInvAdjSetup(j).Item("GA_Delete") = True
                                        Next
                                    End If
                                    For k As Integer = 0 To Me.dgSubMenu.Rows.Count - 1
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "SOPLInvAdjSetup" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Save").Value = True
                                            Me.dgSubMenu.Rows(k).Cells("GA_Delete").Value = True
                                        End If
                                    Next
                                End If
                            ' One-to-one grant to SOPLInvAdjTrans. Its second-walk case queries
                            ' BatchSOPLInvAdjTrans's table Process.
                            Case "BatchSOPLInvAdjTrans"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    dtRowSaveProcessBatchSOPLInvAdjTrans = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('SOPLInvAdjTrans')")
                                    If dtRowSaveProcessBatchSOPLInvAdjTrans.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessBatchSOPLInvAdjTrans.Length - 1
                                            dtRowSaveProcessBatchSOPLInvAdjTrans(j).Item("GA_Save") = True
                                            dtRowSaveProcessBatchSOPLInvAdjTrans(j).Item("GA_Delete") = True
                                        Next
                                    End If
                                    For k As Integer = 0 To Me.dgSubMenu.Rows.Count - 1
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "SOPLInvAdjTrans" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Save").Value = True
                                            Me.dgSubMenu.Rows(k).Cells("GA_Delete").Value = True
                                        End If
                                    Next
                                End If
                            ' One-to-one grant to CompareModuleSetup. Its second-walk case uses
                            ' ImExCompModuleSetup as the only source.
                            Case "ImExCompModuleSetup"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    dtRowSaveProcessImExCompModuleSetup = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('CompareModuleSetup')")
                                    If dtRowSaveProcessImExCompModuleSetup.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessImExCompModuleSetup.Length - 1
                                            dtRowSaveProcessImExCompModuleSetup(j).Item("GA_Save") = True
                                            dtRowSaveProcessImExCompModuleSetup(j).Item("GA_Delete") = True
                                        Next
                                    End If
                                    For k As Integer = 0 To Me.dgSubMenu.Rows.Count - 1
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "CompareModuleSetup" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Save").Value = True
                                            Me.dgSubMenu.Rows(k).Cells("GA_Delete").Value = True
                                        End If
                                    Next
                                End If
                            ' InterCoTrans, JournalEntry and JournalMaster get Save and Delete in
                            ' the table, and only InterCoTrans is ticked in the grid. Example:
                            ' with this Process True, JournalMaster gets Delete in the table here,
                            ' but the second walk's JournalMaster case ticks only its grid Save,
                            ' so the grid Delete stays as the copy left it.
                            Case "BacthImExIntercoTrnx", "ImpExpInterco"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    dtRowSaveProcessBacthImExIntercoTrnx = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('InterCoTrans', 'JournalEntry', 'JournalMaster')")
                                    If dtRowSaveProcessBacthImExIntercoTrnx.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessBacthImExIntercoTrnx.Length - 1
                                            dtRowSaveProcessBacthImExIntercoTrnx(j).Item("GA_Save") = True
                                            ' Unlike the other journal grants, Delete is set here
                                            ' on JournalMaster as well as on InterCoTrans and
                                            ' JournalEntry.
                                            dtRowSaveProcessBacthImExIntercoTrnx(j).Item("GA_Delete") = True
                                        Next
                                    End If
                                    For k As Integer = 0 To Me.dgSubMenu.Rows.Count - 1
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "InterCoTrans" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Save").Value = True
                                            Me.dgSubMenu.Rows(k).Cells("GA_Delete").Value = True
                                        End If
                                    Next
                                End If
                            ' OCITrans gets Save and Delete in both the table and the grid.
                            ' JournalMaster gets table Save only, and its grid Save comes from the
                            ' second walk, whose Process list names OCIWizardBatch.
                            Case "OCIWizardBatch"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    dtRowSaveProcessOCIWizardBatch = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('OCITrans', 'JournalMaster')")
                                    If dtRowSaveProcessOCIWizardBatch.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessOCIWizardBatch.Length - 1
                                            dtRowSaveProcessOCIWizardBatch(j).Item("GA_Save") = True
                                            If Not dtRowSaveProcessOCIWizardBatch(j).Item("UserPrivilege_DetailCode") = "JournalMaster" Then
                                                dtRowSaveProcessOCIWizardBatch(j).Item("GA_Delete") = True
                                            End If
                                        Next
                                    End If
                                    For k As Integer = 0 To Me.dgSubMenu.Rows.Count - 1
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "OCITrans" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Save").Value = True
                                            Me.dgSubMenu.Rows(k).Cells("GA_Delete").Value = True
                                        End If
                                    Next
                                End If
                            ' This is the one grant of OCISetup that also ticks the grid during
                            ' the first walk. The group-structure tools reach OCISetup through the
                            ' table only.
                            Case "ImpExpOCITool"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    dtRowSaveProcessImpExpOCITool = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode = 'OCISetup'")
                                    If dtRowSaveProcessImpExpOCITool.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessImpExpOCITool.Length - 1
                                            dtRowSaveProcessImpExpOCITool(j).Item("GA_Save") = True
                                            dtRowSaveProcessImpExpOCITool(j).Item("GA_Delete") = True
                                        Next
                                    End If
                                    For k As Integer = 0 To Me.dgSubMenu.Rows.Count - 1
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "OCISetup" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Save").Value = True
                                            Me.dgSubMenu.Rows(k).Cells("GA_Delete").Value = True
                                        End If
                                    Next
                                End If
                            ' Two cash-flow description tools share one target, CashFlowSetup,
                            ' which is the same entry that ImportExportCOA grants in the table.
                            Case "ImportCFTransDesc", "BatCFDelTransDecSub"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    dtRowSaveProcessImportCFTransDesc = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode = 'CashFlowSetup'")
                                    If dtRowSaveProcessImportCFTransDesc.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessImportCFTransDesc.Length - 1
                                            dtRowSaveProcessImportCFTransDesc(j).Item("GA_Save") = True
                                            dtRowSaveProcessImportCFTransDesc(j).Item("GA_Delete") = True
                                        Next
                                    End If
                                    For k As Integer = 0 To Me.dgSubMenu.Rows.Count - 1
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "CashFlowSetup" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Save").Value = True
                                            Me.dgSubMenu.Rows(k).Cells("GA_Delete").Value = True
                                        End If
                                    Next
                                End If
                            ' One-to-one grant to CashFlowTrans. The second walk's CashFlowTrans
                            ' list includes this tool along with the cash-flow entry tools.
                            Case "ImpExpCFTemplate"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    dtRowSaveProcessImpExpCFTemplate = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode = 'CashFlowTrans'")
                                    If dtRowSaveProcessImpExpCFTemplate.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessImpExpCFTemplate.Length - 1
                                            dtRowSaveProcessImpExpCFTemplate(j).Item("GA_Save") = True
                                            dtRowSaveProcessImpExpCFTemplate(j).Item("GA_Delete") = True
                                        Next
                                    End If
                                    For k As Integer = 0 To Me.dgSubMenu.Rows.Count - 1
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "CashFlowTrans" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Save").Value = True
                                            Me.dgSubMenu.Rows(k).Cells("GA_Delete").Value = True
                                        End If
                                    Next
                                End If
                            ' Three cash-flow entry tools grant both CashFlowTrans and InterCoDiv.
                            ' The second walk also has a reverse rule for these same three codes,
                            ' which ticks their Process from the rights those two targets hold.
                            Case "CFDataEntryWiz", "CFDataEntryBatch", "CFSimulation"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    ' InterCoDiv receives Save and Delete here. Its own Process
                                    ' grants to JournalEntry and JournalMaster do not follow from
                                    ' this; they depend on InterCoDiv's own Process cell.
                                    dtRowSaveProcessCFDataEntry = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('CashFlowTrans', 'InterCoDiv')")
                                    If dtRowSaveProcessCFDataEntry.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessCFDataEntry.Length - 1
                                            dtRowSaveProcessCFDataEntry(j).Item("GA_Save") = True
                                            dtRowSaveProcessCFDataEntry(j).Item("GA_Delete") = True
                                        Next
                                    End If
                                    ' Both targets are ticked in every matching grid row,
                                    ' read-only or not, so the grid matches the table grant above.
                                    For k As Integer = 0 To Me.dgSubMenu.Rows.Count - 1
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "CashFlowTrans" _
                                        Or Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "InterCoDiv" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Save").Value = True
                                            Me.dgSubMenu.Rows(k).Cells("GA_Delete").Value = True
                                        End If
                                    Next
                                End If
                            ' One-to-one grant to SOCIESetup, mirrored by the SOCIESetup case in
                            ' the second walk.
                            Case "ImpExpSOCIETool"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    dtRowSaveProcessImpExpSOCIETool = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode = 'SOCIESetup'")
                                    If dtRowSaveProcessImpExpSOCIETool.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessImpExpSOCIETool.Length - 1
                                            dtRowSaveProcessImpExpSOCIETool(j).Item("GA_Save") = True
                                            dtRowSaveProcessImpExpSOCIETool(j).Item("GA_Delete") = True
                                        Next
                                    End If
                                    For k As Integer = 0 To Me.dgSubMenu.Rows.Count - 1
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "SOCIESetup" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Save").Value = True
                                            Me.dgSubMenu.Rows(k).Cells("GA_Delete").Value = True
                                        End If
                                    Next
                                End If
                            ' One-to-one grant to DataExtractExpSetup. The second walk queries
                            ' ImpExpDataExtTool's table Process for the same target.
                            Case "ImpExpDataExtTool"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    dtRowSaveProcessImpExpDataExtTool = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode = 'DataExtractExpSetup'")
                                    If dtRowSaveProcessImpExpDataExtTool.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessImpExpDataExtTool.Length - 1
                                            dtRowSaveProcessImpExpDataExtTool(j).Item("GA_Save") = True
                                            dtRowSaveProcessImpExpDataExtTool(j).Item("GA_Delete") = True
                                        Next
                                    End If
                                    For k As Integer = 0 To Me.dgSubMenu.Rows.Count - 1
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "DataExtractExpSetup" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Save").Value = True
                                            Me.dgSubMenu.Rows(k).Cells("GA_Delete").Value = True
                                        End If
                                    Next
                                End If
                            ' One-to-one grant to XBRLSetup from ImpExpXBRLTool, checked again in
                            ' the second walk.
                            Case "ImpExpXBRLTool"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    dtRowSaveProcessImpExpXBRLTool = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode = 'XBRLSetup'")
                                    If dtRowSaveProcessImpExpXBRLTool.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessImpExpXBRLTool.Length - 1
                                            dtRowSaveProcessImpExpXBRLTool(j).Item("GA_Save") = True
                                            dtRowSaveProcessImpExpXBRLTool(j).Item("GA_Delete") = True
                                        Next
                                    End If
                                    For k As Integer = 0 To Me.dgSubMenu.Rows.Count - 1
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "XBRLSetup" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Save").Value = True
                                            Me.dgSubMenu.Rows(k).Cells("GA_Delete").Value = True
                                        End If
                                    Next
                                End If
                            ' One-to-one grant to NTFSSetup. Its second-walk case has
                            ' ImpExpNTFSSetupTool as the only source.
                            Case "ImpExpNTFSSetupTool"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    dtRowSaveProcessImpExpNTFSSetupTool = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode = 'NTFSSetup'")
                                    If dtRowSaveProcessImpExpNTFSSetupTool.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessImpExpNTFSSetupTool.Length - 1
                                            dtRowSaveProcessImpExpNTFSSetupTool(j).Item("GA_Save") = True
                                            dtRowSaveProcessImpExpNTFSSetupTool(j).Item("GA_Delete") = True
                                        Next
                                    End If
                                    For k As Integer = 0 To Me.dgSubMenu.Rows.Count - 1
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "NTFSSetup" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Save").Value = True
                                            Me.dgSubMenu.Rows(k).Cells("GA_Delete").Value = True
                                        End If
                                    Next
                                End If
                            ' SOCIEBatch and ImpExpSOCIETemplate share the target SOCIETrans.
                            ' Either one with Process on is enough, both here and in the second
                            ' walk.
                            Case "SOCIEBatch", "ImpExpSOCIETemplate"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    dtRowSaveProcessSOCIEBatch = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode = 'SOCIETrans'")
                                    If dtRowSaveProcessSOCIEBatch.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessSOCIEBatch.Length - 1
                                            dtRowSaveProcessSOCIEBatch(j).Item("GA_Save") = True
                                            dtRowSaveProcessSOCIEBatch(j).Item("GA_Delete") = True
                                        Next
                                    End If
                                    For k As Integer = 0 To Me.dgSubMenu.Rows.Count - 1
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "SOCIETrans" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Save").Value = True
                                            Me.dgSubMenu.Rows(k).Cells("GA_Delete").Value = True
                                        End If
                                    Next
                                End If
                            ' The budget tools grant BudgetTrans, JournalEntry and JournalMaster
                            ' in the table, but only BudgetTrans in the grid. BudgetTrans is also
                            ' a Save-keyed source of JournalMaster, and it is granted here
                            ' directly as well, so the outcome for JournalMaster does not depend
                            ' on which row comes first.
                            Case "BudgetCopy", "BudgetYearEndW"
                                If .Rows(i).Cells("GA_Process").Value = True Then
                                    dtRowSaveProcessBudget = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('BudgetTrans', 'JournalEntry', 'JournalMaster')")
                                    If dtRowSaveProcessBudget.Length > 0 Then
                                        For j As Integer = 0 To dtRowSaveProcessBudget.Length - 1
                                            dtRowSaveProcessBudget(j).Item("GA_Save") = True
                                            If Not dtRowSaveProcessBudget(j).Item("UserPrivilege_DetailCode") = "JournalMaster" Then
                                                dtRowSaveProcessBudget(j).Item("GA_Delete") = True
                                            End If
                                        Next
                                    End If
                                    For k As Integer = 0 To Me.dgSubMenu.Rows.Count - 1
                                        If Me.dgSubMenu.Rows(k).Cells(strCol_SubMenuDetailCode).Value = "BudgetTrans" Then
                                            Me.dgSubMenu.Rows(k).Cells("GA_Save").Value = True
                                            Me.dgSubMenu.Rows(k).Cells("GA_Delete").Value = True
                                        End If
                                    Next
                                End If
                        End Select
                    Next
                End If
            End If
        End With

        'Grid Sub-Menu
        With Me.dgSubMenu
            ' The second pass starts only after the first has finished, so it sees every grant the
            ' first pass wrote into dtblGroupAccess, whatever the grid order. For example, if
            ' JournalEntry sits above GrpRestructuring, the first pass handles the JournalEntry
            ' row before GrpRestructuring grants it Save in the table. This pass then ticks the
            ' JournalEntry grid cells.
            If .Columns.Count > 0 Then
                ' This guard repeats the first walk's check, because the grid can be empty at this
                ' point too.
                If .Rows.Count > 0 Then
                    ' Redeclared inside this With block's own scope, with the same column name the
                    ' first walk used.
                    Const strCol_SubMenuDetailCode As String = "UserPrivilege_DetailCode"

                    Dim strSubMenuDetailCode As String = ""
                    ' This pass reads dtblGroupAccess but writes only grid cells, and it only ever
                    ' turns cells on. When the switch is cleared, a row whose read-only Process
                    ' cell is still True keeps its dependents' Save and Delete cells ticked here.
                    For i As Integer = 0 To .Rows.Count - 1
                        ' Neither walk writes the code cells, so each row yields the same code the
                        ' first walk saw for it.
                        strSubMenuDetailCode = .Rows(i).Cells(strCol_SubMenuDetailCode).Value
                        ' Each case ticks a cell only if it is still clear, and only when a query
                        ' on dtblGroupAccess returns at least one entry. Codes with no case stay
                        ' as the first walk left them.
                        Select Case strSubMenuDetailCode
                            Case "JournalEntry"
                                ' Example: the switch is cleared, JournalEntry's Save is editable
                                ' and so now False, and RJETranx has a read-only Process cell
                                ' holding True. The first walk copied that True into RJETranx's
                                ' table entry, so the query below finds one entry, count = 1, and
                                ' JournalEntry's Save is ticked again.
                                If .Rows(i).Cells("GA_Save").Value = False Then
                                    ' The list holds every tool whose first-pass grant gives Save
                                    ' and Delete to JournalEntry. Any one of them with Process set
                                    ' is enough.
                                    dtRowSaveProcess = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('GrpRestructuring', 'ImportTBSubGrp', 'ImportAssoTB', 'ReinstateHistVal', 'JrEntryImpTool', 'InterCoTrans', 'AdvInterCoTrans', 'BacthImExStockTrans', 'ImpExpAdvInterco', 'BacthImExIntercoTrnx', 'ImpExpInterco', 'BudgetCopy', 'BudgetYearEndW', 'CompareModuleTranx', 'RJETranx', 'SmallBalElimination', 'InterCoDiv') AND GA_Process = 1")
                                    ' count is the number of listed tools with Process set in the
                                    ' table; only zero versus non-zero matters.
                                    count = dtRowSaveProcess.Length
                                    ' Only whether any entry matched counts here, not which tool
                                    ' it was, so one source is enough and several change nothing.
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Save").Value = True
                                    End If
                                End If
                                'Newly added delete checking
                                If .Rows(i).Cells("GA_Delete").Value = False Then
                                    dtRowSaveProcess = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('GrpRestructuring', 'ImportTBSubGrp', 'ImportAssoTB', 'ReinstateHistVal', 'JrEntryImpTool', 'InterCoTrans', 'AdvInterCoTrans', 'BacthImExStockTrans', 'ImpExpAdvInterco', 'BacthImExIntercoTrnx', 'ImpExpInterco', 'BudgetCopy', 'BudgetYearEndW', 'CompareModuleTranx', 'RJETranx', 'SmallBalElimination', 'InterCoDiv') AND GA_Process = 1")
                                    count = dtRowSaveProcess.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Delete").Value = True
                                    End If
                                End If
                            ' Example: with the switch on and GrpRestructuring's Process editable,
                            ' its table entry holds True from the copy, the query returns one
                            ' entry, and both GoodwillGrp cells are ticked if they are clear.
                            Case "GoodwillGrp"
                                If .Rows(i).Cells("GA_Save").Value = False Then
                                    ' This mirrors the GrpRestructuring grant in the first pass,
                                    ' which is the only grant that reaches GoodwillGrp.
                                    dtRowSaveProcess0 = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('GrpRestructuring') AND GA_Process = 1")
                                    count = dtRowSaveProcess0.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Save").Value = True
                                    End If
                                End If
                                If .Rows(i).Cells("GA_Delete").Value = False Then
                                    dtRowSaveProcess0Del = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('GrpRestructuring') AND GA_Process = 1")
                                    count = dtRowSaveProcess0Del.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Delete").Value = True
                                    End If
                                End If
                            ' Only Save is checked for JournalMaster.
                            Case "JournalMaster"
                                ' JournalMaster takes Save from two kinds of source: tools whose
                                ' Process is set, and screens whose own Save is set. The two lists
                                ' are queried one after the other and their lengths added.
                                If .Rows(i).Cells("GA_Save").Value = False Then
                                    ' The list covers every tool whose Process grants
                                    ' JournalMaster Save in the first pass.
                                    dtRowSaveProcess1 = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('GrpRestructuring', 'ImportTBSubGrp', 'ImportAssoTB', 'ReinstateHistVal', 'JrEntryImpTool', 'PreTBYearEndW', 'NTFSVarPostBatch', 'InterCoTrans', 'AdvInterCoTrans', 'OCIWizardBatch', 'HistGrpStructSubsi', 'BacthImExStockTrans', 'ImpExpAdvInterco', 'BacthImExIntercoTrnx', 'ImpExpInterco', 'BudgetCopy', 'BudgetYearEndW', 'CompareModuleTranx', 'RJETranx', 'SmallBalElimination', 'InterCoDiv') AND GA_Process = 1")
                                    ' The first length is kept in count before the array is
                                    ' overwritten by the second query.
                                    count = dtRowSaveProcess1.Length
                                    ' The first query's length is taken before the array is reused
                                    ' for the Save query on the screens keyed by Save in the first
                                    ' pass.
                                    dtRowSaveProcess1 = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('JournalEntry', 'PreTBAdjJr', 'NTFSTrans', 'OCITrans', 'SegmentTrans', 'BudgetTrans') AND GA_Save = 1")
                                    ' Worked example: no listed tool has Process set, but
                                    ' PreTBAdjJr has Save. Then count = 0 + 1 = 1, and
                                    ' JournalMaster's Save is ticked.
                                    count = count + dtRowSaveProcess1.Length
                                    ' Any positive sum ticks Save. JournalMaster's Delete is never
                                    ' ticked in this walk, even where a first-walk grant wrote
                                    ' Delete into its table entry.
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Save").Value = True
                                    End If
                                End If
                            ' Currency is its own source. Its cells are ticked from its own table
                            ' Process flag, which the first walk copied from its grid Process
                            ' cell.
                            Case "Currency"
                                'newly added
                                If .Rows(i).Cells("GA_Save").Value = False Then
                                    ' Currency depends only on its own Process flag in the table.
                                    dtRowSaveProcessCurrency0 = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('Currency') AND GA_Process = 1")
                                    count = dtRowSaveProcessCurrency0.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Save").Value = True
                                    End If
                                End If
                                ' The Delete check runs the same Currency query again into the
                                ' same array. The result can only match the Save check's, since
                                ' nothing in between writes the table.
                                If .Rows(i).Cells("GA_Delete").Value = False Then
                                    dtRowSaveProcessCurrency0 = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('Currency') AND GA_Process = 1")
                                    count = dtRowSaveProcessCurrency0.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Delete").Value = True
                                    End If
                                End If
                            ' Example: if ImportTBSubGrp and ImportAssoTB both have table Process
                            ' True, the query returns two entries and count = 2. If only one of
                            ' them does, count = 1. Both values tick the cell.
                            Case "GoodwillMonthly"
                                If .Rows(i).Cells("GA_Save").Value = False Then
                                    ' This mirrors the ImportTBSubGrp and ImportAssoTB grants in
                                    ' the first pass, which both reach GoodwillMonthly.
                                    dtRowSaveProcess00 = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImportTBSubGrp', 'ImportAssoTB') AND GA_Process = 1")
                                    count = dtRowSaveProcess00.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Save").Value = True
                                    End If
                                End If
                                If .Rows(i).Cells("GA_Delete").Value = False Then
                                    dtRowSaveProcess00Del = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImportTBSubGrp', 'ImportAssoTB') AND GA_Process = 1")
                                    count = dtRowSaveProcess00Del.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Delete").Value = True
                                    End If
                                End If
                            ' The three COA tools are queried together, so any one of them with
                            ' Process set ticks both COAMapping cells. This undoes the case where
                            ' a later COAMapping row's copy cleared a tick the first walk gave it.
                            Case "COAMapping"
                                If .Rows(i).Cells("GA_Save").Value = False Then
                                    ' These are the three COA tools whose first-pass grants give
                                    ' COAMapping Save and Delete.
                                    dtRowSaveProcessCOA = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('BatchDeleteCOA', 'COAMapTool', 'ImportExportCOA') AND GA_Process = 1")
                                    count = dtRowSaveProcessCOA.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Save").Value = True
                                    End If
                                End If
                                If .Rows(i).Cells("GA_Delete").Value = False Then
                                    dtRowSaveProcessCOA = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('BatchDeleteCOA', 'COAMapTool', 'ImportExportCOA') AND GA_Process = 1")
                                    count = dtRowSaveProcessCOA.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Delete").Value = True
                                    End If
                                End If
                            ' A CashFlowSetup cell is ticked if any of its three first-walk
                            ' sources has table Process set, whether that source granted through
                            ' the table only or through the grid too.
                            Case "CashFlowSetup"
                                If .Rows(i).Cells("GA_Save").Value = False Then
                                    ' ImportExportCOA and the two cash-flow description tools are
                                    ' the ones that grant CashFlowSetup in the first pass.
                                    dtRowSaveProcessImportExportCOA = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImportExportCOA', 'ImportCFTransDesc', 'BatCFDelTransDecSub') AND GA_Process = 1")
                                    count = dtRowSaveProcessImportExportCOA.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Save").Value = True
                                    End If
                                End If
                                If .Rows(i).Cells("GA_Delete").Value = False Then
                                    dtRowSaveProcessImportExportCOADel = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImportExportCOA', 'ImportCFTransDesc', 'BatCFDelTransDecSub') AND GA_Process = 1")
                                    count = dtRowSaveProcessImportExportCOADel.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Delete").Value = True
                                    End If
                                End If
                            ' Example: with the switch on and CFSimulation editable, its table
                            ' Process is True, count is at least 1, and both CashFlowTrans cells
                            ' end ticked even if the CashFlowTrans row came earlier in the grid
                            ' than CFSimulation.
                            Case "CashFlowTrans"
                                If .Rows(i).Cells("GA_Save").Value = False Then
                                    ' InterCoDiv is included because the first pass grants
                                    ' CashFlowTrans only from the cash-flow tools. The InterCoDiv
                                    ' entry here is matched on its Process flag.
                                    dtRowSaveProcessImpExpCFTemplate = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImpExpCFTemplate', 'CFDataEntryWiz', 'CFDataEntryBatch', 'CFSimulation', 'InterCoDiv') AND GA_Process = 1")
                                    count = dtRowSaveProcessImpExpCFTemplate.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Save").Value = True
                                    End If
                                End If
                                If .Rows(i).Cells("GA_Delete").Value = False Then
                                    dtRowSaveProcessImpExpCFTemplate = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImpExpCFTemplate', 'CFDataEntryWiz', 'CFDataEntryBatch', 'CFSimulation', 'InterCoDiv') AND GA_Process = 1")
                                    count = dtRowSaveProcessImpExpCFTemplate.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Delete").Value = True
                                    End If
                                End If
                            ' These cases run the other way: the tool's Process cell is ticked
                            ' when InterCoDiv or CashFlowTrans already holds Save or Delete in the
                            ' table. Example: if only CashFlowTrans holds both, count = 1 + 1 = 2.
                            ' If only InterCoDiv holds Save, count = 1. Either value ticks
                            ' Process.
                            Case "CFDataEntryWiz", "CFDataEntryBatch", "CFSimulation"
                                ' This rule writes Process, which no first-walk grant ever does.
                                ' It writes only the grid, so the table Process flag of these
                                ' tools keeps the value copied in the first walk. Every
                                ' second-walk case reads only its own row's cells, so no later
                                ' case sees the new grid value.
                                If .Rows(i).Cells("GA_Process").Value = False Then
                                    ' Example: with the switch on and InterCoDiv's cells editable,
                                    ' its table Save and Delete are True, so count is at least 1 +
                                    ' 1 = 2. A cash-flow tool's Process cell can still be False at
                                    ' that point only if it is read-only, and it is ticked here.
                                    dtRowSaveProcessCFDataEntry = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('InterCoDiv', 'CashFlowTrans') AND GA_Save = 1")
                                    count = dtRowSaveProcessCFDataEntry.Length
                                    dtRowSaveProcessCFDataEntryDel = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('InterCoDiv', 'CashFlowTrans') AND GA_Delete = 1")
                                    count = count + dtRowSaveProcessCFDataEntryDel.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Process").Value = True
                                    End If
                                End If
                            ' This is the same reverse rule for InterCoDiv. Process is ticked when
                            ' JournalEntry or JournalMaster holds Save, or when JournalEntry holds
                            ' Delete.
                            Case "InterCoDiv"
                                ' Example: the switch is cleared, JournalEntry's cells are
                                ' editable so its table Save and Delete are False, and
                                ' JournalMaster's read-only Save holds True. Then count = 1 + 0 =
                                ' 1 and InterCoDiv's Process is ticked.
                                If .Rows(i).Cells("GA_Process").Value = False Then
                                    dtRowSaveProcessJournalMaster = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('JournalEntry', 'JournalMaster') AND GA_Save = 1")
                                    count = dtRowSaveProcessJournalMaster.Length
                                    ' Only JournalEntry's Delete counts here. A JournalMaster
                                    ' Delete in the table, such as one written by the
                                    ' BacthImExIntercoTrnx grant, does not tick InterCoDiv.
                                    dtRowSaveProcessJournalMasterDel = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('JournalEntry') AND GA_Delete = 1")
                                    count = count + dtRowSaveProcessJournalMasterDel.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Process").Value = True
                                    End If
                                End If
                            ' SOCIESetup has one source, ImpExpSOCIETool. Save and Delete are each
                            ' ticked from that tool's table Process.
                            Case "SOCIESetup"
                                If .Rows(i).Cells("GA_Save").Value = False Then
                                    dtRowSaveProcessImpExpSOCIETool = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImpExpSOCIETool') AND GA_Process = 1")
                                    count = dtRowSaveProcessImpExpSOCIETool.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Save").Value = True
                                    End If
                                End If
                                If .Rows(i).Cells("GA_Delete").Value = False Then
                                    dtRowSaveProcessImpExpSOCIETool = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImpExpSOCIETool') AND GA_Process = 1")
                                    count = dtRowSaveProcessImpExpSOCIETool.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Delete").Value = True
                                    End If
                                End If
                            ' DataExtractExpSetup has one source, ImpExpDataExtTool, queried once
                            ' for Save and once for Delete.
                            Case "DataExtractExpSetup"
                                If .Rows(i).Cells("GA_Save").Value = False Then
                                    dtRowSaveProcessImpExpDataExtTool = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImpExpDataExtTool') AND GA_Process = 1")
                                    count = dtRowSaveProcessImpExpDataExtTool.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Save").Value = True
                                    End If
                                End If
                                If .Rows(i).Cells("GA_Delete").Value = False Then
                                    dtRowSaveProcessImpExpDataExtTool = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImpExpDataExtTool') AND GA_Process = 1")
                                    count = dtRowSaveProcessImpExpDataExtTool.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Delete").Value = True
                                    End If
                                End If
                            ' XBRLSetup is ticked from ImpExpXBRLTool's table Process alone.
                            Case "XBRLSetup"
                                If .Rows(i).Cells("GA_Save").Value = False Then
                                    dtRowSaveProcessImpExpXBRLTool = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImpExpXBRLTool') AND GA_Process = 1")
                                    count = dtRowSaveProcessImpExpXBRLTool.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Save").Value = True
                                    End If
                                End If
                                If .Rows(i).Cells("GA_Delete").Value = False Then
                                    dtRowSaveProcessImpExpXBRLTool = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImpExpXBRLTool') AND GA_Process = 1")
                                    count = dtRowSaveProcessImpExpXBRLTool.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Delete").Value = True
                                    End If
                                End If
                            ' NTFSSetup is ticked from ImpExpNTFSSetupTool's table Process alone.
                            Case "NTFSSetup"
                                If .Rows(i).Cells("GA_Save").Value = False Then
                                    dtRowSaveProcessImpExpNTFSSetupTool = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImpExpNTFSSetupTool') AND GA_Process = 1")
                                    count = dtRowSaveProcessImpExpNTFSSetupTool.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Save").Value = True
                                    End If
                                End If
                                If .Rows(i).Cells("GA_Delete").Value = False Then
                                    dtRowSaveProcessImpExpNTFSSetupTool = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImpExpNTFSSetupTool') AND GA_Process = 1")
                                    count = dtRowSaveProcessImpExpNTFSSetupTool.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Delete").Value = True
                                    End If
                                End If
                            ' SOCIETrans has two sources. A count of 1 or 2 ticks each cell that
                            ' is still clear.
                            Case "SOCIETrans"
                                If .Rows(i).Cells("GA_Save").Value = False Then
                                    dtRowSaveProcessSOCIEBatch = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('SOCIEBatch', 'ImpExpSOCIETemplate') AND GA_Process = 1")
                                    count = dtRowSaveProcessSOCIEBatch.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Save").Value = True
                                    End If
                                End If
                                If .Rows(i).Cells("GA_Delete").Value = False Then
                                    dtRowSaveProcessSOCIEBatch = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('SOCIEBatch', 'ImpExpSOCIETemplate') AND GA_Process = 1")
                                    count = dtRowSaveProcessSOCIEBatch.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Delete").Value = True
                                    End If
                                End If
                            ' PreTBAdjJr is also a Save-keyed source for JournalMaster. Ticking
                            ' its grid Save here leaves its table Save, which the JournalMaster
                            ' query reads, unchanged.
                            Case "PreTBAdjJr"
                                If .Rows(i).Cells("GA_Save").Value = False Then
                                    dtRowSaveProcessPreTBYearEndW = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('PreTBYearEndW') AND GA_Process = 1")
                                    count = dtRowSaveProcessPreTBYearEndW.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Save").Value = True
                                    End If
                                End If
                                If .Rows(i).Cells("GA_Delete").Value = False Then
                                    dtRowSaveProcessPreTBYearEndW = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('PreTBYearEndW') AND GA_Process = 1")
                                    count = dtRowSaveProcessPreTBYearEndW.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Delete").Value = True
                                    End If
                                End If
                            ' NTFSTrans is ticked when NTFSVarPostBatch has table Process set. As
                            ' with PreTBAdjJr, the grid tick does not feed back into the
                            ' JournalMaster query.
                            Case "NTFSTrans"
                                If .Rows(i).Cells("GA_Save").Value = False Then
                                    dtRowSaveProcessNTFSVarPostBatch = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('NTFSVarPostBatch') AND GA_Process = 1")
                                    count = dtRowSaveProcessNTFSVarPostBatch.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Save").Value = True
                                    End If
                                End If
                                If .Rows(i).Cells("GA_Delete").Value = False Then
                                    dtRowSaveProcessNTFSVarPostBatch = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('NTFSVarPostBatch') AND GA_Process = 1")
                                    count = dtRowSaveProcessNTFSVarPostBatch.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Delete").Value = True
                                    End If
                                End If
                            ' AdvInterCoTrans was a source for JournalEntry and JournalMaster in
                            ' the first walk, read through its own Process. These Save and Delete
                            ' ticks leave that Process untouched.
                            Case "AdvInterCoTrans"
                                If .Rows(i).Cells("GA_Save").Value = False Then
                                    dtRowSaveProcessBacthImExStockTrans = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('BacthImExStockTrans', 'ImpExpAdvInterco') AND GA_Process = 1")
                                    count = dtRowSaveProcessBacthImExStockTrans.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Save").Value = True
                                    End If
                                End If
                                If .Rows(i).Cells("GA_Delete").Value = False Then
                                    dtRowSaveProcessBacthImExStockTrans = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('BacthImExStockTrans', 'ImpExpAdvInterco') AND GA_Process = 1")
                                    count = dtRowSaveProcessBacthImExStockTrans.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Delete").Value = True
                                    End If
                                End If
                            ' AdvInterCoSetup is ticked from ImExAdvIntercoSetup's table Process.
                            ' The two checks run separately, so each clear cell is handled on its
                            ' own.
                            Case "AdvInterCoSetup"
                                If .Rows(i).Cells("GA_Save").Value = False Then
                                    dtRowSaveProcessImExAdvIntercoSetup = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImExAdvIntercoSetup') AND GA_Process = 1")
                                    count = dtRowSaveProcessImExAdvIntercoSetup.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Save").Value = True
                                    End If
                                End If
                                If .Rows(i).Cells("GA_Delete").Value = False Then
                                    dtRowSaveProcessImExAdvIntercoSetup = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImExAdvIntercoSetup') AND GA_Process = 1")
                                    count = dtRowSaveProcessImExAdvIntercoSetup.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Delete").Value = True
                                    End If
                                End If
                            ' SOPLInvAdjTrans is ticked when BatchSOPLInvAdjTrans has table
                            ' Process set.
                            Case "SOPLInvAdjTrans"
                                If .Rows(i).Cells("GA_Save").Value = False Then
                                    dtRowSaveProcessBatchSOPLInvAdjTrans = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('BatchSOPLInvAdjTrans') AND GA_Process = 1")
                                    count = dtRowSaveProcessBatchSOPLInvAdjTrans.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Save").Value = True
                                    End If
                                End If
                                If .Rows(i).Cells("GA_Delete").Value = False Then
                                    dtRowSaveProcessBatchSOPLInvAdjTrans = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('BatchSOPLInvAdjTrans') AND GA_Process = 1")
                                    count = dtRowSaveProcessBatchSOPLInvAdjTrans.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Delete").Value = True
                                    End If
                                End If
                            ' SOPLInvAdjSetup is ticked when ImpExSOPLInvAdjSetup has table
                            ' Process set.
                            Case "SOPLInvAdjSetup"
                                If .Rows(i).Cells("GA_Save").Value = False Then
                                    dtRowSaveProcessImpExSOPLInvAdjSetup = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImpExSOPLInvAdjSetup') AND GA_Process = 1")
                                    count = dtRowSaveProcessImpExSOPLInvAdjSetup.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Save").Value = True
                                    End If
                                End If
                                If .Rows(i).Cells("GA_Delete").Value = False Then
                                    dtRowSaveProcessImpExSOPLInvAdjSetup = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImpExSOPLInvAdjSetup') AND GA_Process = 1")
                                    count = dtRowSaveProcessImpExSOPLInvAdjSetup.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Delete").Value = True
                                    End If
                                End If
                            ' CompareModuleSetup is ticked when ImExCompModuleSetup has table
                            ' Process set.
                            Case "CompareModuleSetup"
                                If .Rows(i).Cells("GA_Save").Value = False Then
                                    dtRowSaveProcessImExCompModuleSetup = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImExCompModuleSetup') AND GA_Process = 1")
                                    count = dtRowSaveProcessImExCompModuleSetup.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Save").Value = True
                                    End If
                                End If
                                If .Rows(i).Cells("GA_Delete").Value = False Then
                                    dtRowSaveProcessImExCompModuleSetup = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImExCompModuleSetup') AND GA_Process = 1")
                                    count = dtRowSaveProcessImExCompModuleSetup.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Delete").Value = True
                                    End If
                                End If
                            ' InterCoTrans is ticked from its two import tools. Its own Process,
                            ' which the first walk used as a journal source, is not changed here.
                            Case "InterCoTrans"
                                If .Rows(i).Cells("GA_Save").Value = False Then
                                    dtRowSaveProcessBacthImExIntercoTrnx = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('BacthImExIntercoTrnx', 'ImpExpInterco') AND GA_Process = 1")
                                    count = dtRowSaveProcessBacthImExIntercoTrnx.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Save").Value = True
                                    End If
                                End If
                                If .Rows(i).Cells("GA_Delete").Value = False Then
                                    dtRowSaveProcessBacthImExIntercoTrnx = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('BacthImExIntercoTrnx', 'ImpExpInterco') AND GA_Process = 1")
                                    count = dtRowSaveProcessBacthImExIntercoTrnx.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Delete").Value = True
                                    End If
                                End If
                            Case "OCISetup"
                                If .Rows(i).Cells("GA_Save").Value = False Then
                                    ' The three group-structure tools grant OCISetup in the first
                                    ' pass through the table only. ImpExpOCITool grants it in both
                                    ' the table and the grid.
                                    dtRowSaveProcessImpExpOCITool = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('HistGrpStructSubsi', 'ImportTBSubGrp', 'GrpRestructuring', 'ImpExpOCITool') AND GA_Process = 1")
                                    ' Example: with the switch cleared and only GrpRestructuring
                                    ' holding a read-only Process of True, the query returns one
                                    ' entry and OCISetup's Save is ticked, although that grant
                                    ' never reached the grid in the first walk.
                                    count = dtRowSaveProcessImpExpOCITool.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Save").Value = True
                                    End If
                                End If
                                ' Delete uses the same four sources as Save, so with any one of
                                ' them set, both OCISetup cells end ticked.
                                If .Rows(i).Cells("GA_Delete").Value = False Then
                                    dtRowSaveProcessImpExpOCITool = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('HistGrpStructSubsi', 'ImportTBSubGrp', 'GrpRestructuring', 'ImpExpOCITool') AND GA_Process = 1")
                                    count = dtRowSaveProcessImpExpOCITool.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Delete").Value = True
                                    End If
                                End If
                            Case "OCITrans"
                                If .Rows(i).Cells("GA_Save").Value = False Then
                                    ' OCIWizardBatch and the three group-structure tools are the
                                    ' first-pass sources of the OCITrans grant.
                                    dtRowSaveProcessOCIWizardBatch = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('OCIWizardBatch', 'HistGrpStructSubsi', 'ImportTBSubGrp', 'GrpRestructuring') AND GA_Process = 1")
                                    ' Any one of the four sources with table Process set gives
                                    ' count of at least 1, and the Save cell is ticked.
                                    count = dtRowSaveProcessOCIWizardBatch.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Save").Value = True
                                    End If
                                End If
                                ' The Delete check repeats the query, so Delete is ticked even
                                ' when Save was already True and skipped the block above.
                                If .Rows(i).Cells("GA_Delete").Value = False Then
                                    dtRowSaveProcessOCIWizardBatch = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('OCIWizardBatch', 'HistGrpStructSubsi', 'ImportTBSubGrp', 'GrpRestructuring') AND GA_Process = 1")
                                    count = dtRowSaveProcessOCIWizardBatch.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Delete").Value = True
                                    End If
                                End If
                            Case "BudgetTrans"
                                If .Rows(i).Cells("GA_Save").Value = False Then
                                    ' BudgetCopy and BudgetYearEndW are the only first-pass
                                    ' sources of the BudgetTrans grant.
                                    dtRowSaveProcessBudget = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('BudgetCopy', 'BudgetYearEndW') AND GA_Process = 1")
                                    ' Ticking BudgetTrans here changes only the grid. Its table
                                    ' Save, which the JournalMaster query reads, keeps whatever
                                    ' the first walk left.
                                    count = dtRowSaveProcessBudget.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Save").Value = True
                                    End If
                                End If
                                ' Delete is ticked from the same two budget tools, each of which
                                ' gave BudgetTrans both rights in the first walk.
                                If .Rows(i).Cells("GA_Delete").Value = False Then
                                    dtRowSaveProcessBudget = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('BudgetCopy', 'BudgetYearEndW') AND GA_Process = 1")
                                    count = dtRowSaveProcessBudget.Length
                                    If count > 0 Then
                                        .Rows(i).Cells("GA_Delete").Value = True
                                    End If
                                End If
                        End Select
                    Next
                End If
            End If
        End With
        ' This is the only place the flag is reset. An exception earlier in the method leaves it
        ' True.
        Me.blnIsFormLoad = False
    End Sub
End Class
