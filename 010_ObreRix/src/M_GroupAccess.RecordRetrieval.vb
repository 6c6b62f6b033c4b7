' Loads a user group's access rights into the sub-menu grid and resets the form when a group is
' added or opened from the summary grid. Adding a group and double-clicking a summary row follow
' the same reset: re-initialise through pclsGroupAccess, clear the sub-menu columns and
' checkboxes, rebuild the tree, then mark the form unmodified. blnIsFormLoad is raised around
' pf_ClearCheckBox so ChkSelectAll_CheckedChanged skips its select-all work during these resets.
' RetrieveFormData fills dgSubMenu for one group and menu, then locks and greys individual
' permission cells by detail code and hides whole permission columns by menu.
Imports DrateTix
Imports FMergeBusiness

Partial Public Class M_GroupAccess
    Inherits bsForm

    ''' <summary>
    ''' Resets the form for entering a new group, with no group ID kept from an earlier selection.
    ''' </summary>
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        sGroupID = ""
        ' If the box was checked, unchecking it raises ChkSelectAll_CheckedChanged; blnIsFormLoad
        ' is not raised first, so the select-all detail handlers run with the unchecked state
        ' unless the flag is already True.
        ChkSelectAll.Checked = False
        ' mblnInitialize stays False for the whole reset and is set back to True only after the
        ' tree tab is selected, so code that tests it can tell a reset in progress from user
        ' edits.
        mblnInitialize = clsData.FormInitialize.False
        mblnInitialize = clsData.FormInitialize.False
        pclsGroupAccess.gf_IntializeForm(dgvSummary, cboGroup)
        ' Because sGroupID has just been emptied, the data tables are initialised from whatever
        ' group the combo currently shows.
        pclsGroupAccess.gf_IntializeDataTableData(cboGroup.SelectedValue)
        ' Removes the previous group's sub-menu columns so none of them, or their locked and
        ' greyed cells, carry over to the new entry.
        dgSubMenu.Columns.Clear()
        pf_DependencyInVisible()
        ' The flag is held True only while the checkboxes are cleared, so each CheckedChanged this
        ' triggers only hides dependencies and does not propagate select-all.
        blnIsFormLoad = True
        pf_ClearCheckBox()
        blnIsFormLoad = False
        tabInfomation.SelectTab("tabpDetails")
        mblnInitialize = clsData.FormInitialize.True
        ' The reset itself is not a user change, so the form is marked unmodified and the
        ' pending-delete counter is zeroed.
        mblnDirty = clsData.Modified.False
        iDeleteDirty = 0
        AddTreeNodes()
    End Sub

    ''' <summary>
    ''' Opens the group in the current summary row for editing, running the same reset as adding but
    ''' keyed to that group's ID.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' An empty grid has no current row to read, so the handler stops before touching
        ' CurrentRow.
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If
        ' The group ID is taken from the first cell of the selected row.
        sGroupID = clsExtended.IsDBStrNull(dgvSummary.dgvData.CurrentRow.Cells(0).Value)

        pclsGroupAccess.gf_IntializeForm(dgvSummary, cboGroup)
        ' The combo is pointed at the chosen group before the data tables are initialised, so the
        ' combo and the loaded data refer to the same ID.
        cboGroup.SelectedValue = sGroupID
        pclsGroupAccess.gf_IntializeDataTableData(sGroupID)
        dgSubMenu.Columns.Clear()
        pf_DependencyInVisible()
        blnIsFormLoad = True
        pf_ClearCheckBox()
        blnIsFormLoad = False
        iDeleteDirty = 0
        AddTreeNodes()
        tabInfomation.SelectTab("tabpDetails")
        cboGroup.Focus()
        ' Marks the freshly loaded group as unmodified and clears error icons left over from the
        ' previous edit.
        mblnDirty = clsData.Modified.False
        fMdiForm.ErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Fills dgSubMenu with the group's rights for one menu, then applies fixed rules that lock
    ''' individual permission cells by detail code and hide whole permission columns by menu.
    ''' </summary>
    Private Sub RetrieveFormData(ByVal sGroupID As String, ByVal sMenu As String)
        Dim i As Integer
        Dim sGAType As String

        ' Checkboxes are cleared with the load flag raised, so their change events do not trigger
        ' select-all before the new rows arrive.
        blnIsFormLoad = True
        pf_ClearCheckBox()
        blnIsFormLoad = False

        pclsGroupAccess.gf_RetrieveRecord(sGroupID, dgSubMenu, sMenu)

        'Disable checkbox for some processes in Menu
        With dgSubMenu
            If .Rows.Count > 0 Then
                For i = 0 To .Rows.Count - 1
                    ' The detail code in each row decides which permission cells that row may
                    ' edit.
                    sGAType = CStr(.Rows(i).Cells("UserPrivilege_DetailCode").Value)
                    ' Codes in this list lose the Process permission. A row can match several
                    ' lists: OpenTBRpt matches this one, the Delete list and the Save list, so
                    ' only its View cell stays editable, whereas FinancialYear matches only this
                    ' list and loses just Process.
                    If sGAType = "FinancialYear" Or _
                    sGAType = "GrpJVProfile" Or _
                    sGAType = "AddUser" Or _
                    sGAType = "UserGroup" Or _
                    sGAType = "GrpAccess" Or _
                    sGAType = "UserUltilities" Or _
                    sGAType = "OpenTBRpt" Or _
                    sGAType = "AcqDispRpt" Or _
                    sGAType = "TrialBalanceRpt" Or _
                    sGAType = "ReinstateHistValRpt" Or _
                    sGAType = "JEntryListing" Or _
                    sGAType = "JournalMaster" Or _
                    sGAType = "PreTBAdjJrListing" Or _
                    sGAType = "OCISetup" Or _
                    sGAType = "SysDataError" Or _
                    sGAType = "OCIRpt" Or _
                    sGAType = "CashFlowRpt" Or _
                    sGAType = "SegmentSetting" Or _
                    sGAType = "SegmentSetup" Or _
                    sGAType = "BudgetSetup" Or _
                    sGAType = "BudgetRpt" Or _
                    sGAType = "PLReport" Or _
                    sGAType = "BSReport" Or _
                    sGAType = "NCIRpt" Or _
                    sGAType = "AssoRpt" Or _
                    sGAType = "DisclosureRpt" Or _
                    sGAType = "SegmentReports" Or _
                    sGAType = "ListingReport" Or _
                    sGAType = "RatioAnalysis" Or _
                    sGAType = "BISetup" Or _
                    sGAType = "RptStatus" Or _
                    sGAType = "OpenTBRawDataRpt" Or _
                    sGAType = "AuditTrialDetail" Or _
                    sGAType = "AuditTrialGroupFile" Or _
                    sGAType = "LoginInfoTool" Or _
                    sGAType = "SOCIESetup" Or _
                    sGAType = "SOCIERpt" Or _
                    sGAType = "XBRLSetup" Or _
                    sGAType = "DataExtractExpSetup" Or _
                    sGAType = "JrEntryErrorTrack" Or _
                    sGAType = "FYrLock" Or _
                    sGAType = "TBRawDataRpt" Or _
                    sGAType = "SOPLInvAdjSetup" Or _
                    sGAType = "SOPLInvAdjTrans" Then

                        ' The cell is made read-only and greyed, so the checkbox stays visible but
                        ' cannot be changed for that code.
                        .Rows(i).Cells("GA_Process").ReadOnly = True
                        .Rows(i).Cells("GA_Process").Style.BackColor = Color.LightGray
                    End If

                    ' Codes in this list get a read-only, greyed Delete cell; the checks are
                    ' independent, so a match here does not skip the Save check below.
                    If sGAType = "GrpJVProfile" Or sGAType = "BatchDeleteCOA" Or _
                   sGAType = "ImportExportCOA" Or _
                   sGAType = "COAMappingRpt" Or _
                   sGAType = "UserUltilities" Or _
                   sGAType = "OpenTBRpt" Or _
                   sGAType = "AcqDispRpt" Or _
                   sGAType = "TrialBalanceRpt" Or _
                   sGAType = "OpenTBRawDataRpt" Or _
                   sGAType = "ExportSubGrp" Or _
                   sGAType = "ReinstateHistValRpt" Or _
                   sGAType = "JEntryListing" Or _
                   sGAType = "JournalMaster" Or _
                   sGAType = "PreTBYearEndW" Or _
                   sGAType = "PreTBAdjJrListing" Or _
                   sGAType = "ImportCFTransDesc" Or _
                   sGAType = "ImpExpCFTemplate" Or _
                   sGAType = "ImExCompModuleSetup" Or _
                   sGAType = "BatCFDelTransDecSub" Or _
                   sGAType = "CFDataEntryWiz" Or _
                   sGAType = "CashFlowRpt" Or _
                   sGAType = "BudgetRpt" Or _
                   sGAType = "PLReport" Or _
                   sGAType = "BSReport" Or _
                   sGAType = "SysDataError" Or _
                   sGAType = "NCIRpt" Or _
                   sGAType = "AssoRpt" Or _
                   sGAType = "DisclosureRpt" Or _
                   sGAType = "SegmentReports" Or _
                   sGAType = "ListingReport" Or _
                   sGAType = "RatioAnalysis" Or _
                   sGAType = "ImpExSOPLInvAdjSetup" Or _
                   sGAType = "JrEntryImpTool" Or _
                   sGAType = "OCIRpt" Or _
                   sGAType = "OpenTBRawDataEntry" Or _
                   sGAType = "SegmentSetting" Or _
                   sGAType = "RptStatus" Or _
                   sGAType = "AddUser" Or _
                   sGAType = "GrpAccess" Or _
                   sGAType = "ImpExpInterco" Or _
                   sGAType = "AuditTrialDetail" Or _
                   sGAType = "AuditTrialGroupFile" Or _
                   sGAType = "ImpExpAdvInterco" Or _
                   sGAType = "BudgetCopy" Or _
                   sGAType = "BudgetYearEndW" Or _
                   sGAType = "LoginInfoTool" Or _
                   sGAType = "SOCIERpt" Or _
                   sGAType = "ImpExpSOCIETool" Or _
                   sGAType = "ImpExpNTFSSetupTool" Or _
                   sGAType = "ImpExpXBRLTool" Or _
                   sGAType = "ImpExpOCITool" Or _
                   sGAType = "ImExAdvIntercoSetup" Or _
                   sGAType = "SLPMActivationTool" Or _
                   sGAType = "YTDConSumFixTool" Or _
                   sGAType = "YTDBISumFixTool" Or _
                   sGAType = "ImpExpSOCIETemplate" Or _
                   sGAType = "ImpExpDataExtTool" Or _
                   sGAType = "JrEntryErrorTrack" Or _
                   sGAType = "BackUp" Or _
                   sGAType = "FYrLock" Or _
                   sGAType = "COAMappingErrorTrack" Or _
                   sGAType = "TBRawDataEntry" Or _
                   sGAType = "TBRawDataRpt" Then

                        .Rows(i).Cells("GA_Delete").ReadOnly = True
                        .Rows(i).Cells("GA_Delete").Style.BackColor = Color.LightGray
                    End If

                    ' Codes in this list get a read-only, greyed Save cell. FYrLock is not in this
                    ' list, so its Save cell is decided only by the group check further down.
                    If sGAType = "BatchDeleteCOA" Or _
                   sGAType = "ImportExportCOA" Or _
                   sGAType = "COAMappingRpt" Or _
                   sGAType = "UserUltilities" Or _
                   sGAType = "OpenTBRpt" Or _
                   sGAType = "HistGrpStructAsso" Or _
                   sGAType = "GrpRestructuring" Or _
                   sGAType = "AcqDispRpt" Or _
                   sGAType = "TrialBalanceRpt" Or _
                   sGAType = "ExportSubGrp" Or _
                   sGAType = "ReinstateHistValRpt" Or _
                   sGAType = "JEntryListing" Or _
                   sGAType = "PreTBYearEndW" Or _
                   sGAType = "PreTBAdjJrListing" Or _
                   sGAType = "ImportCFTransDesc" Or _
                   sGAType = "ImpExpCFTemplate" Or _
                   sGAType = "ImExCompModuleSetup" Or _
                   sGAType = "BatCFDelTransDecSub" Or _
                   sGAType = "CFDataEntryWiz" Or _
                   sGAType = "CashFlowRpt" Or _
                   sGAType = "BudgetRpt" Or _
                   sGAType = "PLReport" Or _
                   sGAType = "BSReport" Or _
                   sGAType = "NCIRpt" Or _
                   sGAType = "AssoRpt" Or _
                   sGAType = "DisclosureRpt" Or _
                   sGAType = "BudgetRptSetup" Or _
                   sGAType = "SysDataError" Or _
                   sGAType = "CustomRptSetup" Or _
                   sGAType = "SegmentReports" Or _
                   sGAType = "CustSegmentRptSetup" Or _
                   sGAType = "ListingReport" Or _
                   sGAType = "TBRawDataRpt" Or _
                   sGAType = "ImpExSOPLInvAdjSetup" Or _
                   sGAType = "JrEntryImpTool" Or _
                   sGAType = "OCIRpt" Or _
                   sGAType = "RptStatus" Or _
                   sGAType = "ImpExpInterco" Or _
                   sGAType = "AuditTrialDetail" Or _
                   sGAType = "AuditTrialGroupFile" Or _
                   sGAType = "ImpExpAdvInterco" Or _
                   sGAType = "BudgetCopy" Or _
                   sGAType = "BudgetYearEndW" Or _
                   sGAType = "LoginInfoTool" Or _
                   sGAType = "SOCIERpt" Or _
                   sGAType = "ImpExpSOCIETool" Or _
                   sGAType = "ImpExpNTFSSetupTool" Or _
                   sGAType = "ImpExpXBRLTool" Or _
                   sGAType = "ImpExpOCITool" Or _
                   sGAType = "ImExAdvIntercoSetup" Or _
                   sGAType = "SLPMActivationTool" Or _
                   sGAType = "YTDConSumFixTool" Or _
                   sGAType = "YTDBISumFixTool" Or _
                   sGAType = "ImpExpSOCIETemplate" Or _
                   sGAType = "ImpExpDataExtTool" Or _
                   sGAType = "JrEntryErrorTrack" Or _
                   sGAType = "BackUp" Or _
                   sGAType = "COAMappingErrorTrack" Or _
                   sGAType = "OpenTBRawDataRpt" Then

                        .Rows(i).Cells("GA_Save").ReadOnly = True
                        .Rows(i).Cells("GA_Save").Style.BackColor = Color.LightGray
                    End If

                    'Disable View for audit trail group file
                    If sGAType = "AuditTrialGroupFile" Then
                        ' AuditTrialGroupFile loses View as well, and with its Delete and Save
                        ' cells also locked, only its Process cell stays editable.
                        .Rows(i).Cells("GA_View").ReadOnly = True
                        .Rows(i).Cells("GA_View").Style.BackColor = Color.LightGray
                    End If

                    'Cater UserGroup=2 not having access AND UserGroup<>2 having access - start
                    If sGAType = "FYrLock" Then
                        ' The comparison is on the exact string, so group "2" keeps an editable
                        ' Save cell for FYrLock while any other ID, including "02", gets it locked
                        ' and greyed.
                        If Not sGroupID = "2" Then
                            .Rows(i).Cells("GA_Save").ReadOnly = True
                            .Rows(i).Cells("GA_Save").Style.BackColor = Color.LightGray
                        End If
                    End If
                    'Cater UserGroup=2 not having access AND UserGroup<>2 having access - end


                Next
            End If
        End With


        ' Unlike the per-row rules above, these rules hide an entire column for the given menu,
        ' whatever detail codes its rows carry.
        With dgSubMenu
            If sMenu = "GrpProfileYear" Or sMenu = "ListingReport" Or _
               sMenu = "RatioAnalysis" Or sMenu = "BISetup" Or sMenu = "AuditTrial" Or _
               sMenu = "LoginInfo" Or sMenu = "SysDataError" Then
                .Columns("GA_Process").Visible = False
            End If

            ' The Save and Delete columns are hidden for the same set of menus, so for
            ' ListingReport both vanish and only View, plus Process if still shown, remain.
            If sMenu = "ListingReport" Or sMenu = "AuditTrial" Or sMenu = "LoginInfo" Or _
               sMenu = "SysDataError" Or sMenu = "SLPMTool" Or sMenu = "YTDSumFixTool" Or sMenu = "BackUp" Then
                .Columns("GA_Save").Visible = False
            End If

            If sMenu = "ListingReport" Or sMenu = "AuditTrial" Or sMenu = "LoginInfo" Or _
                sMenu = "SysDataError" Or sMenu = "SLPMTool" Or sMenu = "YTDSumFixTool" Or sMenu = "BackUp" Then
                .Columns("GA_Delete").Visible = False
            End If
        End With

        ' Runs after all cell locking and column hiding, once the grid has reached its final
        ' layout.
        pf_DependencyInVisible()
    End Sub

    ''' <summary>
    ''' pf_DependencyInVisible runs on every change, but select-all spreads to the detail and View
    ''' checkboxes only when blnIsFormLoad is False; during pf_ClearCheckBox the flag is True, so
    ''' clearing the box there does not uncheck the grid.
    ''' </summary>
    Private Sub ChkSelectAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkSelectAll.CheckedChanged
        pf_DependencyInVisible()
        If blnIsFormLoad = False Then
            pf_SelectAll_CheckedChanged_Detail(ChkSelectAll)
            pf_SelectAllView_CheckedChanged_Detail(ChkSelectAll)
        End If
    End Sub

End Class
