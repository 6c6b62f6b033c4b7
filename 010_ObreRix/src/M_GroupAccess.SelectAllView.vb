' Keeps the view column of the dgSubMenu grid and the matching rows of
' pclsGroupAccess.dtblGroupAccess in step when a select-all view checkbox changes, while keeping
' functions that other granted functions depend on switched on. The grid is the working copy and
' the table is the record behind it, and the two are joined only by equal UserPrivilege_DetailCode
' values looked up with DataTable filter expressions. Pass one walks the grid in row order and
' drives both grid and table from each row's cell. Pass two reads only the table and turns grid
' cells back on where pass one left a needed function unchecked. The form-level flag blnIsFormLoad
' is the one piece of state shared with the rest of the form, and it is held True across both
' passes.
Partial Public Class M_GroupAccess
    Inherits bsForm
#Region "All Routines"

#Region "Detail Tab"

    ''' <summary>
    ''' Applies a select-all view checkbox to every row of the detail grid and mirrors each row into
    ''' pclsGroupAccess.dtblGroupAccess. Pass one writes the value and grants view to each checked
    ''' function's dependencies. Pass two re-checks dependency rows that a granted function in the
    ''' table still needs. The dependency steps only ever set True. Clearing happens only through
    ''' the checkbox value written to editable rows.
    ''' </summary>
    Private Sub pf_SelectAllView_CheckedChanged_Detail(ByRef chkObj As CheckBox)
        ' Held True for the whole routine and set back to False only after both passes, so
        ' anything that reads it sees True while the grid cells below are being changed.
        blnIsFormLoad = True

        '======== View Tab
        Dim row As Integer
        ' Read from each grid row in both passes. It is the only key that joins a grid row to its
        ' table row, and it is the value the Select Case branches on, so a grid code with no equal
        ' code in the table finds no table row.
        Dim strDetailCode As String
        ' Reused for every lookup. Inside a case it is overwritten by the dependency query. That
        ' works only because the current row's own table write has already been done above. If
        ' that write moved below the Select Case, it would go into a dependency's row instead.
        Dim rowListArr() As DataRow

        ' Both passes read and write this one grid and need its columns named GA_View and
        ' UserPrivilege_DetailCode, which every cell lookup uses by name.
        With dgSubMenu
            ' The column and row checks make an empty or unbound grid a no-op apart from the flag,
            ' since the named-cell lookups below need the columns to exist.
            If .Columns.Count > 0 Then
                ' With no rows there is nothing to mirror or grant, and the routine falls through
                ' to the second pass, which has the same guards.
                If .Rows.Count > 0 Then
                    ' Inner index shared by every case. It walks the rows returned by a dependency
                    ' query and, in cases that touch the grid, every grid row. Each For resets it,
                    ' so one declaration serves all cases.
                    Dim intSize As Integer
                    ' Pass one handles each row in turn: write the checkbox value if the cell is
                    ' editable, copy the cell into the table, then grant the row's dependencies.
                    For row = 0 To .Rows.Count - 1 Step 1
                        ' Read-only cells keep their current value. A read-only row that is
                        ' already True stays granted and still triggers its dependency case below,
                        ' even when the checkbox is being cleared.
                        If .Rows(row).Cells("GA_View").ReadOnly = False Then
                            ' With the checkbox checked, every editable row becomes True here, so
                            ' most cases below fire. The grants then matter mainly for read-only
                            ' rows that are False, which the cases turn on in the table and, where
                            ' a case writes the grid, on screen as well. With the checkbox
                            ' cleared, editable rows become False and their cases are skipped.
                            .Rows(row).Cells("GA_View").Value = chkObj.Checked
                        End If

                        'dtblGroupAccess
                        strDetailCode = .Rows(row).Cells("UserPrivilege_DetailCode").Value

                        ' Only the first matching table row is updated. A grid row with no table
                        ' row is left out of the table, and its dependency case still runs from
                        ' the grid value.
                        rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode='" & strDetailCode & "'")
                        ' Because this step copies the grid cell, it also replaces a True that an
                        ' earlier row's case put in this row's table entry. Example: with the box
                        ' checked and GrpRestructuring above a read-only False GoodwillGrp,
                        ' GoodwillGrp's table value goes True and then back to False at its own
                        ' row. Pass two then sets its grid cell True while the table keeps False.
                        ' If GoodwillGrp sat above GrpRestructuring, both would end True.
                        If rowListArr.Length > 0 Then
                            ' The table takes the grid cell's value, not chkObj.Checked, so
                            ' read-only rows carry their unchanged value into the table.
                            rowListArr(0).Item("GA_View") = .Rows(row).Cells("GA_View").Value
                        End If

                        ' Each case fires only when this row's value after the write above is
                        ' True. It sets GA_View True on the listed dependencies' table rows, and
                        ' for some codes also on their grid cells. Cases are driven by the grid
                        ' value, so a dependency set True only in the table does not pass on its
                        ' own dependencies.
                        Select Case strDetailCode
                            ' Every code granted here is also named in a pass-two list: the
                            ' JournalEntry, GoodwillGrp, JournalMaster, OCISetup and OCITrans
                            ' cases there all include GrpRestructuring. So any of those five grid
                            ' cells left False after pass one is turned back on while
                            ' GrpRestructuring is True in the table.
                            Case "GrpRestructuring"
                                ' The test reads the cell after any write above. For an editable
                                ' row it equals chkObj.Checked, and for a read-only row it is the
                                ' value the cell already held.
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    ' Only the table changes for this code, and the dependencies'
                                    ' grid cells are brought in line by the second pass. If a
                                    ' listed code's grid row comes later and is editable, pass one
                                    ' overwrites this True with the checkbox value when it reaches
                                    ' that row.
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('JournalEntry','GoodwillGrp', 'JournalMaster', 'OCISetup', 'OCITrans')")
                                    ' An empty result leaves the table as it is and raises no
                                    ' error. A dependency code that has no table row is simply
                                    ' passed over.
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            ' Unlike the single-row write for the current code,
                                            ' every table row this query returns is set, so
                                            ' duplicate codes are all granted.
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                End If

                            ' Pass two restores the grid cells of JournalEntry, GoodwillMonthly,
                            ' JournalMaster, OCISetup and OCITrans, because each of their lists
                            ' names ImportTBSubGrp. OCIRpt has no pass-two case, so its grant
                            ' reaches the table only.
                            Case "ImportTBSubGrp"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('JournalEntry', 'GoodwillMonthly', 'JournalMaster', 'OCISetup', 'OCITrans', 'OCIRpt')")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                End If

                            ' JournalMaster, OCISetup and OCITrans are brought back on screen in
                            ' pass two through lists that name HistGrpStructSubsi. As in the case
                            ' above, OCIRpt changes in the table only.
                            Case "HistGrpStructSubsi"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('JournalMaster', 'OCISetup', 'OCITrans', 'OCIRpt')")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                End If

                            ' All three codes granted here are covered on screen by pass two's
                            ' JournalEntry, GoodwillMonthly and JournalMaster cases, each of which
                            ' lists ImportAssoTB.
                            Case "ImportAssoTB"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('JournalEntry','GoodwillMonthly', 'JournalMaster')")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                End If

                            ' Four codes share one dependency set, so adding a code to this list
                            ' also makes the matching pass-two lists need it, or its dependencies'
                            ' grid cells will not be restored.
                            Case "ReinstateHistVal", "InterCoTrans", "AdvInterCoTrans", "CompareModuleTranx"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    ' JournalMaster has to be listed here to be granted. Setting
                                    ' JournalEntry True in the table does not run the JournalEntry
                                    ' case below, which is driven only by JournalEntry's own grid
                                    ' cell.
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('JournalEntry', 'JournalMaster')")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                End If
                            ' OCITrans is a dependency in other cases and a dependent here. It
                            ' grants JournalMaster only when its own grid row is reached with
                            ' True, not when another case sets it in the table.
                            Case "PreTBAdjJr", "NTFSTrans", "OCITrans", "SegmentTrans", "BudgetTrans"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    ' A one-item IN list matches the same rows as an equality
                                    ' test. Pass two's JournalMaster list names all five codes of
                                    ' this case, so the grant is also restored on screen.
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('JournalMaster')")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                End If
                            ' Example: with BatchDeleteCOA editable and checked and COAMapping
                            ' read-only and False, COAMapping's cell becomes True here despite
                            ' being read-only. Its table row ends True either way: this case
                            ' writes it when COAMapping is above, and the mirror step copies the
                            ' now-True cell when COAMapping is below.
                            Case "BatchDeleteCOA", "COAMapTool"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode = 'COAMapping'")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                    ' Grid writes here skip the ReadOnly check, so the
                                    ' dependency's cell is set even when the user cannot edit it.
                                    For intSize = 0 To .Rows.Count - 1 Step 1
                                        ' The scan covers the whole grid, rows above as well as
                                        ' below, and every row carrying the code is set, including
                                        ' duplicates.
                                        If .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "COAMapping" Then
                                            .Rows(intSize).Cells("GA_View").Value = True
                                        End If
                                    Next intSize
                                End If

                            Case "ImportExportCOA"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    ' CashFlowSetup is set in the table only. Its grid cell is
                                    ' restored in the second pass, which keeps CashFlowSetup on
                                    ' while ImportExportCOA has view.
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('COAMapping','CashFlowSetup')")
                                    ' Both COAMapping and CashFlowSetup are granted in the table
                                    ' by this one query. Only COAMapping's grid cell is written in
                                    ' the scan that follows.
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                    For intSize = 0 To .Rows.Count - 1 Step 1
                                        If .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "COAMapping" Then
                                            .Rows(intSize).Cells("GA_View").Value = True
                                        End If
                                    Next intSize
                                End If
                            ' Setting JournalMaster's grid cell here matters when JournalMaster
                            ' sits earlier in the grid. If it sits later and is editable, this
                            ' loop overwrites it with the checkbox value when it gets there.
                            Case "JournalEntry"
                                ' A read-only JournalEntry row whose cell was already set True on
                                ' screen by an earlier case, such as JrEntryImpTool, keeps that
                                ' True, so this case fires for it as well.
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('JournalMaster')")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                    ' Like the other grid scans, this writes every JournalMaster
                                    ' row whatever its ReadOnly state.
                                    For intSize = 0 To .Rows.Count - 1 Step 1
                                        If .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "JournalMaster" Then
                                            .Rows(intSize).Cells("GA_View").Value = True
                                        End If
                                    Next intSize
                                End If

                            ' Both JournalEntry and JournalMaster are set in the grid as well as
                            ' the table, so neither depends on pass two for these four codes.
                            Case "JrEntryImpTool", "RJETranx", "SmallBalElimination", "InterCoDiv"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('JournalEntry', 'JournalMaster')")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                    For intSize = 0 To .Rows.Count - 1 Step 1
                                        ' Or evaluates both comparisons for each row, and a row
                                        ' matching either code is set. Both grid cells end True
                                        ' here unless a later editable row of either code is
                                        ' rewritten with the checkbox value.
                                        If .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "JournalMaster" Or .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "JournalEntry" Then
                                            .Rows(intSize).Cells("GA_View").Value = True
                                        End If
                                    Next intSize
                                End If

                            ' The dependency list names Currency itself, so this only rewrites
                            ' Currency's own table row and grid cell to True. Nothing else is
                            ' granted.
                            Case "Currency"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('Currency')")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                    For intSize = 0 To .Rows.Count - 1 Step 1
                                        If .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "Currency" Then
                                            ' The current row is already True by the check above.
                                            ' The scan also sets any other grid row carrying the
                                            ' Currency code.
                                            .Rows(intSize).Cells("GA_View").Value = True
                                        End If
                                    Next intSize
                                End If

                            ' JournalMaster is set only in the table. Its grid cell follows in
                            ' pass two, whose JournalMaster list includes PreTBYearEndW.
                            Case "PreTBYearEndW"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('PreTBAdjJr', 'JournalMaster')")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                    ' If PreTBAdjJr sits below this row and is read-only, the True
                                    ' written here stays. PreTBAdjJr's own case then runs when its
                                    ' row is reached and grants JournalMaster again in the table.
                                    For intSize = 0 To .Rows.Count - 1 Step 1
                                        If .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "PreTBAdjJr" Then
                                            .Rows(intSize).Cells("GA_View").Value = True
                                        End If
                                    Next intSize
                                End If

                            ' NTFSTrans is set in both table and grid. JournalMaster changes only
                            ' in the table and is restored on screen by pass two, whose
                            ' JournalMaster list names NTFSVarPostBatch. The NTFSTrans list there
                            ' names this code too.
                            Case "NTFSVarPostBatch"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('NTFSTrans', 'JournalMaster')")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                    For intSize = 0 To .Rows.Count - 1 Step 1
                                        If .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "NTFSTrans" Then
                                            .Rows(intSize).Cells("GA_View").Value = True
                                        End If
                                    Next intSize
                                End If

                            ' JournalEntry and JournalMaster change only in the table here. Pass
                            ' two restores their grid cells because both of its lists include
                            ' AdvInterCoTrans, BacthImExStockTrans and ImpExpAdvInterco.
                            Case "BacthImExStockTrans", "ImpExpAdvInterco"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('AdvInterCoTrans', 'JournalEntry', 'JournalMaster')")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                    For intSize = 0 To .Rows.Count - 1 Step 1
                                        ' A read-only AdvInterCoTrans row below this one keeps the
                                        ' True written here. It then runs its own case, which
                                        ' grants JournalEntry and JournalMaster in the table
                                        ' again.
                                        If .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "AdvInterCoTrans" Then
                                            .Rows(intSize).Cells("GA_View").Value = True
                                        End If
                                    Next intSize
                                End If

                            ' CompareModuleSetup is granted in table and grid. Pass two's
                            ' CompareModuleSetup case keys only on this code, so it is the one
                            ' function that keeps CompareModuleSetup on.
                            Case "ImExCompModuleSetup"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('CompareModuleSetup')")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                    For intSize = 0 To .Rows.Count - 1 Step 1
                                        If .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "CompareModuleSetup" Then
                                            .Rows(intSize).Cells("GA_View").Value = True
                                        End If
                                    Next intSize
                                End If

                            ' As with Currency, the list names the code itself, so only
                            ' AdvInterCoSetup's own row is set True.
                            Case "AdvInterCoSetup"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('AdvInterCoSetup')")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                    For intSize = 0 To .Rows.Count - 1 Step 1
                                        If .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "AdvInterCoSetup" Then
                                            .Rows(intSize).Cells("GA_View").Value = True
                                        End If
                                    Next intSize
                                End If

                            ' SOPLInvAdjSetup is granted in table and grid, and pass two keeps its
                            ' cell on while this code is True in the table.
                            Case "ImpExSOPLInvAdjSetup"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('SOPLInvAdjSetup')")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                    For intSize = 0 To .Rows.Count - 1 Step 1
                                        If .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "SOPLInvAdjSetup" Then
                                            .Rows(intSize).Cells("GA_View").Value = True
                                        End If
                                    Next intSize
                                End If

                            ' SOPLInvAdjTrans is granted in table and grid, and pass two's
                            ' SOPLInvAdjTrans case keys only on this code.
                            Case "BatchSOPLInvAdjTrans"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('SOPLInvAdjTrans')")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                    For intSize = 0 To .Rows.Count - 1 Step 1
                                        If .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "SOPLInvAdjTrans" Then
                                            .Rows(intSize).Cells("GA_View").Value = True
                                        End If
                                    Next intSize
                                End If

                            ' JournalEntry and JournalMaster are left to pass two, whose lists for
                            ' both include InterCoTrans, BacthImExIntercoTrnx and ImpExpInterco.
                            Case "BacthImExIntercoTrnx", "ImpExpInterco"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('InterCoTrans', 'JournalEntry', 'JournalMaster')")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                    For intSize = 0 To .Rows.Count - 1 Step 1
                                        ' Only InterCoTrans is written on screen here. A read-only
                                        ' InterCoTrans row below keeps this True and runs its own
                                        ' case, which grants JournalEntry and JournalMaster once
                                        ' more in the table.
                                        If .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "InterCoTrans" Then
                                            .Rows(intSize).Cells("GA_View").Value = True
                                        End If
                                    Next intSize
                                End If

                            ' OCITrans is set in table and grid and JournalMaster in the table
                            ' only. Pass two's JournalMaster and OCITrans lists both name
                            ' OCIWizardBatch, so both cells are restored if cleared.
                            Case "OCIWizardBatch"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('OCITrans', 'JournalMaster')")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                    For intSize = 0 To .Rows.Count - 1 Step 1
                                        If .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "OCITrans" Then
                                            .Rows(intSize).Cells("GA_View").Value = True
                                        End If
                                    Next intSize
                                End If

                            ' OCISetup is granted in table and grid. Pass two's OCISetup list
                            ' includes ImpExpOCITool, so a later editable OCISetup row cleared by
                            ' the checkbox is turned back on.
                            Case "ImpExpOCITool"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode = 'OCISetup'")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                    For intSize = 0 To .Rows.Count - 1 Step 1
                                        If .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "OCISetup" Then
                                            .Rows(intSize).Cells("GA_View").Value = True
                                        End If
                                    Next intSize
                                End If

                            ' Both codes grant CashFlowSetup in table and grid, and both appear in
                            ' pass two's CashFlowSetup list.
                            Case "ImportCFTransDesc", "BatCFDelTransDecSub"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode = 'CashFlowSetup'")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                    For intSize = 0 To .Rows.Count - 1 Step 1
                                        If .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "CashFlowSetup" Then
                                            .Rows(intSize).Cells("GA_View").Value = True
                                        End If
                                    Next intSize
                                End If

                            ' CashFlowTrans is granted in table and grid. If CashFlowTrans ends
                            ' pass one True in the table, pass two goes further and also turns on
                            ' the grid cells of CFDataEntryWiz, CFDataEntryBatch and CFSimulation,
                            ' which key on CashFlowTrans there.
                            Case "ImpExpCFTemplate"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode = 'CashFlowTrans'")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                    For intSize = 0 To .Rows.Count - 1 Step 1
                                        If .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "CashFlowTrans" Then
                                            .Rows(intSize).Cells("GA_View").Value = True
                                        End If
                                    Next intSize
                                End If

                            ' Pass two also works in the other direction for these three codes.
                            ' They are set back on whenever CashFlowTrans or InterCoDiv has view
                            ' in the table.
                            Case "CFDataEntryWiz", "CFDataEntryBatch", "CFSimulation"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    ' InterCoDiv granted here would run its own case, which grants
                                    ' JournalEntry and JournalMaster, only if its grid row is
                                    ' reached holding True. The grid write below makes that happen
                                    ' when InterCoDiv is below this row and read-only.
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('CashFlowTrans', 'InterCoDiv')")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                    For intSize = 0 To .Rows.Count - 1 Step 1
                                        ' The two codes are checked together, so a row carrying
                                        ' either one is set True.
                                        If .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "CashFlowTrans" Or .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "InterCoDiv" Then
                                            .Rows(intSize).Cells("GA_View").Value = True
                                        End If
                                    Next intSize
                                End If

                            ' Either of these two codes grants SOCIETrans in table and grid, and
                            ' pass two's SOCIETrans list names both of them.
                            Case "SOCIEBatch", "ImpExpSOCIETemplate"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode = 'SOCIETrans'")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                    For intSize = 0 To .Rows.Count - 1 Step 1
                                        If .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "SOCIETrans" Then
                                            .Rows(intSize).Cells("GA_View").Value = True
                                        End If
                                    Next intSize
                                End If
                            ' SOCIESetup is granted in table and grid. Pass two keeps its cell on
                            ' while ImpExpSOCIETool is True in the table.
                            Case "ImpExpSOCIETool"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode = 'SOCIESetup'")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                    For intSize = 0 To .Rows.Count - 1 Step 1
                                        If .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "SOCIESetup" Then
                                            .Rows(intSize).Cells("GA_View").Value = True
                                        End If
                                    Next intSize
                                End If

                            ' DataExtractExpSetup is granted in table and grid, and pass two's
                            ' matching case keys on ImpExpDataExtTool alone.
                            Case "ImpExpDataExtTool"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode = 'DataExtractExpSetup'")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                    For intSize = 0 To .Rows.Count - 1 Step 1
                                        If .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "DataExtractExpSetup" Then
                                            .Rows(intSize).Cells("GA_View").Value = True
                                        End If
                                    Next intSize
                                End If
                            ' XBRLSetup is granted in table and grid, and pass two keeps it on
                            ' while ImpExpXBRLTool has view in the table.
                            Case "ImpExpXBRLTool"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode = 'XBRLSetup'")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                    For intSize = 0 To .Rows.Count - 1 Step 1
                                        If .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "XBRLSetup" Then
                                            .Rows(intSize).Cells("GA_View").Value = True
                                        End If
                                    Next intSize
                                End If
                            ' NTFSSetup is granted in table and grid, and pass two's NTFSSetup
                            ' case keys on ImpExpNTFSSetupTool alone.
                            Case "ImpExpNTFSSetupTool"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode = 'NTFSSetup'")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                    For intSize = 0 To .Rows.Count - 1 Step 1
                                        If .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "NTFSSetup" Then
                                            .Rows(intSize).Cells("GA_View").Value = True
                                        End If
                                    Next intSize
                                End If

                            ' BudgetYearEndW is not in pass two's JournalMaster list.
                            ' JournalMaster's grid cell is still restored there through
                            ' BudgetTrans, which this case sets True in the table.
                            Case "BudgetCopy", "BudgetYearEndW"
                                If .Rows(row).Cells("GA_View").Value = True Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('BudgetTrans', 'JournalEntry', 'JournalMaster')")
                                    If rowListArr.Length > 0 Then
                                        For intSize = 0 To rowListArr.Length - 1 Step 1
                                            rowListArr(intSize).Item("GA_View") = True
                                        Next intSize
                                    End If
                                    For intSize = 0 To .Rows.Count - 1 Step 1
                                        ' Only BudgetTrans is written on screen. A read-only
                                        ' BudgetTrans row below keeps this True, and its own case
                                        ' then grants JournalMaster in the table again.
                                        If .Rows(intSize).Cells("UserPrivilege_DetailCode").Value = "BudgetTrans" Then
                                            .Rows(intSize).Cells("GA_View").Value = True
                                        End If
                                    Next intSize
                                End If
                        End Select
                    Next row
                End If
            End If
        End With

        ' The second pass runs only after every row has been written. Pass one sets editable rows
        ' to the checkbox value in grid order, so it can clear a dependency that an earlier row
        ' forced on. Each case looks in the table for a granted dependent and, if one exists, sets
        ' the dependency's grid cell back to True. Only the grid changes here. The table row keeps
        ' whatever pass one left, and because the lookups read only the table, a restore here
        ' never triggers another restore.
        With dgSubMenu
            ' Same guards as pass one, so an empty or column-less grid skips the restore step as
            ' well.
            If .Columns.Count > 0 Then
                If .Rows.Count > 0 Then
                    ' The result of this pass does not depend on grid order. Each decision reads
                    ' only the table, and each write goes only to the grid.
                    For row = 0 To .Rows.Count - 1 Step 1
                        strDetailCode = .Rows(row).Cells("UserPrivilege_DetailCode").Value
                        ' Each case acts only on a cell that is False and only sets it True, so
                        ' this pass cannot clear a cell that pass one left checked.
                        Select Case strDetailCode
                            ' The filter adds GA_View = 1 to the code list, so only dependents
                            ' whose table value compares equal to 1 count as granted.
                            Case "JournalEntry"

                                ' For example, if InterCoDiv is True in the table and pass one has
                                ' just cleared JournalEntry's editable cell, the lookup finds
                                ' InterCoDiv and JournalEntry's grid cell goes back to True.
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    ' Codes with no row in the table never count as granted
                                    ' dependents, whatever their grid cells show.
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('GrpRestructuring', 'ImportTBSubGrp', 'ImportAssoTB', 'ReinstateHistVal', 'JrEntryImpTool', 'InterCoTrans', 'AdvInterCoTrans', 'BacthImExStockTrans', 'ImpExpAdvInterco', 'BacthImExIntercoTrnx', 'ImpExpInterco', 'BudgetCopy', 'BudgetYearEndW', 'CompareModuleTranx', 'RJETranx', 'SmallBalElimination', 'InterCoDiv') AND GA_View = 1")

                                    ' One granted dependent is enough. The number of matches is
                                    ' used only to test for none.
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If

                            ' GoodwillGrp is kept on only by GrpRestructuring. GoodwillMonthly,
                            ' below, is kept on by the two import codes instead, which mirrors
                            ' which pass-one cases grant each one.
                            Case "GoodwillGrp"
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('GrpRestructuring') AND GA_View = 1")
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If

                            Case "JournalMaster"
                                ' The list includes JournalEntry itself, so a JournalEntry that is
                                ' True in the table keeps JournalMaster checked. This matches the
                                ' JournalEntry case of pass one.
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    ' KeyFinCopyJEWizard appears only in this list. Pass one has
                                    ' no case for it, so it keeps JournalMaster on only when its
                                    ' own table value is already True.
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('GrpRestructuring', 'ImportTBSubGrp', 'ImportAssoTB', 'ReinstateHistVal', 'JournalEntry', 'JrEntryImpTool', 'PreTBAdjJr', 'PreTBYearEndW', 'NTFSTrans', 'NTFSVarPostBatch', 'KeyFinCopyJEWizard', 'InterCoTrans', 'AdvInterCoTrans', 'OCITrans', 'OCIWizardBatch', 'SegmentTrans', 'HistGrpStructSubsi', 'BacthImExStockTrans', 'ImpExpAdvInterco', 'BacthImExIntercoTrnx', 'ImpExpInterco', 'BudgetCopy', 'BudgetTrans', 'CompareModuleTranx', 'RJETranx', 'SmallBalElimination', 'InterCoDiv') AND GA_View = 1")
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If

                            Case "Currency"
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    ' Currency checks its own table row. If the table says True
                                    ' and the grid says False, the grid is set back to True.
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('Currency') AND GA_View = 1")
                                    ' One True table row for Currency is enough to set every False
                                    ' grid row coded Currency back on as it is reached.
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If


                            ' Kept on by ImportTBSubGrp or ImportAssoTB, the two pass-one cases
                            ' that grant GoodwillMonthly.
                            Case "GoodwillMonthly"
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImportTBSubGrp', 'ImportAssoTB') AND GA_View = 1")
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If
                            Case "COAMapping"
                                ' The three COA codes each set COAMapping in both table and grid
                                ' during pass one. This restores the grid cell when a later
                                ' editable COAMapping row was overwritten.
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    ' Any one of the three COA codes being True in the table
                                    ' restores the cell.
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('BatchDeleteCOA', 'COAMapTool', 'ImportExportCOA') AND GA_View = 1")
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If

                            ' The list holds the three pass-one cases that grant CashFlowSetup, so
                            ' ImportExportCOA's table-only grant shows on screen here.
                            Case "CashFlowSetup"
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImportExportCOA', 'ImportCFTransDesc', 'BatCFDelTransDecSub') AND GA_View = 1")
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If

                            ' The list names ImpExpCFTemplate and the three data-entry codes,
                            ' every pass-one case that grants CashFlowTrans.
                            Case "CashFlowTrans"
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImpExpCFTemplate', 'CFDataEntryWiz', 'CFDataEntryBatch', 'CFSimulation') AND GA_View = 1")
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If

                            Case "CFDataEntryWiz", "CFDataEntryBatch", "CFSimulation"
                                ' Unlike most cases here, this one keys on the dependents. While
                                ' CashFlowTrans or InterCoDiv has view in the table, these three
                                ' cannot be left unchecked by this routine.
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    ' CashFlowTrans and InterCoDiv are read from the table, so a
                                    ' grid-only True on either of them does not trigger this
                                    ' restore.
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('CashFlowTrans', 'InterCoDiv') AND GA_View = 1")
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If

                            Case "InterCoDiv"
                                ' This case also runs in the reverse direction. InterCoDiv stays
                                ' checked while JournalEntry or JournalMaster has view in the
                                ' table.
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    ' JournalEntry and JournalMaster are granted in the table by
                                    ' many pass-one cases. Whenever either ends pass one True in
                                    ' the table, an unchecked InterCoDiv cell is set back on.
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('JournalEntry', 'JournalMaster') AND GA_View = 1")
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If

                            ' SOCIESetup is kept on only while ImpExpSOCIETool is True in the
                            ' table.
                            Case "SOCIESetup"
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImpExpSOCIETool') AND GA_View = 1")
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If

                            ' DataExtractExpSetup is kept on only while ImpExpDataExtTool is True
                            ' in the table.
                            Case "DataExtractExpSetup"
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImpExpDataExtTool') AND GA_View = 1")
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If

                            ' XBRLSetup is kept on only while ImpExpXBRLTool is True in the table.
                            Case "XBRLSetup"
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImpExpXBRLTool') AND GA_View = 1")
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If
                            ' NTFSSetup is kept on only while ImpExpNTFSSetupTool is True in the
                            ' table.
                            Case "NTFSSetup"
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImpExpNTFSSetupTool') AND GA_View = 1")
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If
                            ' Either SOCIEBatch or ImpExpSOCIETemplate being granted keeps
                            ' SOCIETrans checked.
                            Case "SOCIETrans"
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('SOCIEBatch', 'ImpExpSOCIETemplate') AND GA_View = 1")
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If


                            ' PreTBAdjJr is kept on only by PreTBYearEndW, the one pass-one case
                            ' that grants it.
                            Case "PreTBAdjJr"
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('PreTBYearEndW') AND GA_View = 1")
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If

                            ' NTFSTrans is kept on only by NTFSVarPostBatch, matching the one
                            ' pass-one case that grants it.
                            Case "NTFSTrans"
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('NTFSVarPostBatch') AND GA_View = 1")
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If

                            ' The two batch and import-export codes that grant AdvInterCoTrans in
                            ' pass one are the ones that keep it checked here.
                            Case "AdvInterCoTrans"
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('BacthImExStockTrans', 'ImpExpAdvInterco') AND GA_View = 1")
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If

                            Case "AdvInterCoSetup"
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    ' ImExAdvIntercoSetup has no case in pass one. It keeps
                                    ' AdvInterCoSetup on only when its own table value is True.
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImExAdvIntercoSetup') AND GA_View = 1")
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If

                            ' SOPLInvAdjTrans is kept on only while BatchSOPLInvAdjTrans is True
                            ' in the table.
                            Case "SOPLInvAdjTrans"
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('BatchSOPLInvAdjTrans') AND GA_View = 1")
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If

                            ' SOPLInvAdjSetup is kept on only while ImpExSOPLInvAdjSetup is True
                            ' in the table.
                            Case "SOPLInvAdjSetup"
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImpExSOPLInvAdjSetup') AND GA_View = 1")
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If

                            ' CompareModuleSetup is kept on only while ImExCompModuleSetup is True
                            ' in the table.
                            Case "CompareModuleSetup"
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('ImExCompModuleSetup') AND GA_View = 1")
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If

                            ' InterCoTrans is kept on by the two codes whose pass-one case grants
                            ' it in table and grid.
                            Case "InterCoTrans"
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('BacthImExIntercoTrnx', 'ImpExpInterco') AND GA_View = 1")
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If

                            Case "OCISetup"
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    ' OCISetup is kept on by the three group-structure functions
                                    ' as well as ImpExpOCITool. This matches the pass-one cases
                                    ' that grant OCISetup in the table only.
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('HistGrpStructSubsi', 'ImportTBSubGrp', 'GrpRestructuring', 'ImpExpOCITool') AND GA_View = 1")
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If

                            Case "OCITrans"
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    ' OCITrans follows the same rule as OCISetup, with
                                    ' OCIWizardBatch in place of ImpExpOCITool.
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('OCIWizardBatch', 'HistGrpStructSubsi', 'ImportTBSubGrp', 'GrpRestructuring') AND GA_View = 1")
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If

                            ' BudgetTrans is kept on by BudgetCopy or BudgetYearEndW, the two
                            ' codes of the pass-one case that grants it.
                            Case "BudgetTrans"
                                If .Rows(row).Cells("GA_View").Value = False Then
                                    rowListArr = pclsGroupAccess.dtblGroupAccess.Select("UserPrivilege_DetailCode IN ('BudgetCopy', 'BudgetYearEndW') AND GA_View = 1")
                                    If rowListArr.Length > 0 Then
                                        .Rows(row).Cells("GA_View").Value = True
                                    End If
                                End If
                        End Select
                    Next row
                End If
            End If
        End With
        ' Reset only after both passes have finished writing to the grid.
        blnIsFormLoad = False
    End Sub

#End Region


#End Region 'All Routines

End Class
