' Resets the template setup form whenever the data format changes, then shows only the inputs and
' setting tab that the chosen format uses. Tab pages hidden by the previous choice are kept in
' colRemovedTabs so they can be put back before the next choice is applied. Each page's Tag holds
' its position, which is used to restore the original order. The format's ParameterID code is then
' tested by a run of separate Select Case blocks rather than one, so a single code can switch on
' several groups of controls.
Imports FMergeBusiness

Partial Public Class M_DataExtractExport_TemptSetup
    Inherits bsForm

#Region "Events"
    ''' <summary>
    ''' The order here matters. First the previously removed tabs are restored, then every control
    ''' is reset and hidden, and only then are the format-specific parts shown again. Without the
    ''' restore step, tabs removed for an earlier format would stay missing.
    ''' </summary>
    Private Sub cboDataFormat_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDataFormat.TextChanged
        mblnDirty = clsData.Modified.Yes
        objError.Clear()

        'add back removed tab
        For Each myRemovedTab As TabPage In colRemovedTabs
            ' Controls.Add appends each page at the end, so after this loop the pages may be out
            ' of their designed order.
            tabSetting.Controls.Add(myRemovedTab)
        Next

        Dim iIndex As Integer
        Dim myTempTab As TabPage

        ' Each page's Tag must hold its intended integer position. For example, a page tagged "2"
        ' is written back to slot 2, so the tabs return to a fixed order no matter how they were
        ' appended.
        For Each myTempTab In tabSetting.TabPages
            iIndex = CInt(myTempTab.Tag)
            tabSetting.TabPages(iIndex) = myTempTab
        Next

        tabSetting.SelectedTab = tabSetting.TabPages(0)


        ' The collection is cleared only after its pages have been re-added. Clearing it earlier
        ' would drop those pages from the form for good, and clearing it later would discard the
        ' removals made below.
        colRemovedTabs.Clear()

        ' The flag stays True only while controls are being blanked and hidden, and it drops back
        ' to False before the new format is applied.
        bIsLoadForm = True

        'clear all control
        cboSecondary.Text = ""
        ps_VisibleSecondaryControl(False)

        ' The number field resets to "0" rather than empty, and the same happens when the format
        ' text is blank.
        txtNumber.Text = "0"
        chkYearLeft.Checked = False

        ps_VisibleNumberControl(False)
        ps_VisibleYearLeftControl(False)

        chkCurrentYrDataOnly.Checked = False
        ps_VisibleCurrentYrDataOnlyControl(False)

        ps_VisibleTabSettingControl(False)

        cboSegmentType.Text = ""
        ps_VisibleSegmentTypeControl(False)

        cboSegment.Text = ""
        ps_VisibleSegmentControl(False)

        cboSegmentListing.Text = ""
        cboSegmentListing.Enabled = False
        ps_VisibleSegmentListingControl(False)


        cboBudgetPlan.Text = ""
        ps_VisibleBudgetPlanControl(False)

        cboBudgetJrActual1.Text = ""
        ps_VisibleBudgetJrActual1Control(False)

        cboBudgetJrActual2.Text = ""
        ps_VisibleBudgetJrActual2Control(False)

        ps_VisibleCFMethodControl(False)

        ' This call runs on every format change, so the cash flow method is reset even for formats
        ' that keep its controls hidden.
        cboCFMethod.ReturnID("100", "ParameterID")

        ps_VisibleCFTranxExcludeTextControl(False)

        ps_VisiblePrimaryCFIntercoControl(False)
        chkPrimaryCFExcludeAll.Checked = False
        gs_ClearPrimaryIntercoChkBox()
        ' The NTFS grid and the interco check boxes are reset here, so values entered for a
        ' previous format do not carry over.
        pclsDataExtractExportTemptSetup.gf_IntializeNTFSDGV(dgvNTFS)
        chkNTFSSelectAll.Checked = False
        chkInterCoExcludeGrpJr.Checked = False

        bIsLoadForm = False

        ' When the combo is blank, the method stops after the reset. Every optional control then
        ' stays hidden and all tabs remain present with tab settings hidden.
        If cboDataFormat.Text.Trim <> "" Then
            Dim myDataFormat As String = cboDataFormat.Text("ParameterID")

            'CSV
            Select Case myDataFormat
                ' These codes show the secondary control. Some of them also fall into later
                ' groups; for example, "5200" also turns on the cash flow tab.
                Case "1160", "1170", "1180", "1760", "1770", "1780", "2160", "2170", "5200", "4100"
                    ps_VisibleSecondaryControl(True)
            End Select

            'year + number remove
            Select Case myDataFormat
                ' These codes show both the number field and the year-left check box.
                Case "1250", "1255", "1259", "1270", "1276", "1278", "1330", "1360", _
                     "1550", "1555", "1559", "3100", "3160", "3230", "3250", "3270", "3320", _
                     "3350", "3380", _
                     "2250", "2255", "2259", "2270", "2276", "2278", "2330", "2360", "5500"

                    ps_VisibleNumberControl(True)
                    ps_VisibleYearLeftControl(True)

                ' These codes show only the number field, without the year-left option.
                Case "5700", "5800", _
                     "4430", "4460", "4480", "4525", "4545", "4575", "4620", _
                     "4650", "4680", "4715", "4765", "4785", "6120", "6130", _
                     "6250", "6280", "1420"

                    ps_VisibleNumberControl(True)
            End Select

            'cds
            Select Case myDataFormat
                ' This list overlaps the two above. For example, "5500" gets number, year-left,
                ' current-year-only and, further down, the cash flow tab.
                Case "1250", "1255", "1259", "1330", "1550", "1555", "1559", _
                     "3230", "3250", "3270", "3320", "3350", "3380", _
                     "2250", "2255", "2259", "2330", "5500", "5700", "5800", _
                     "4430", "4460", "4480", "4525", "4545", "4575", _
                     "6120", "6130", "6250", "6280"

                    ps_VisibleCurrentYrDataOnlyControl(True)
            End Select

            'segemnt 
            Select Case myDataFormat
                Case "3100", "3160", "3230", "3250", "3270", "3320", "3350", "3380"
                    ps_VisibleTabSettingControl(True)
                    ' Each removal group first records every page it removes in colRemovedTabs.
                    ' Any page removed without being recorded would not come back on the next
                    ' change. No code appears in more than one removal group, and each group keeps
                    ' exactly one of the six pages; this one keeps TabSegment.
                    colRemovedTabs.Add(TabBudget)
                    colRemovedTabs.Add(TabCashFlow)
                    colRemovedTabs.Add(TabNTFS)
                    colRemovedTabs.Add(TabInterCo)
                    colRemovedTabs.Add(TabJr)

                    tabSetting.Controls.Remove(TabBudget)
                    tabSetting.Controls.Remove(TabCashFlow)
                    tabSetting.Controls.Remove(TabNTFS)
                    tabSetting.Controls.Remove(TabInterCo)
                    tabSetting.Controls.Remove(TabJr)

                    ps_VisibleSegmentTypeControl(True)

            End Select


            ' Only the first five segment-tab codes get the segment control. The other three get
            ' the segment listing control below, so for any code, at most one of the two is shown.
            Select Case myDataFormat
                Case "3100", "3160", "3230", "3250", "3270"
                    ps_VisibleSegmentControl(True)
            End Select

            Select Case myDataFormat
                Case "3320", "3350", "3380"
                    ps_VisibleSegmentListingControl(True)
            End Select


            'budget
            Select Case myDataFormat
                ' Budget codes keep only TabBudget and show the budget plan and first actual
                ' journal controls. Tracing "2160": it shows the secondary control, keeps
                ' TabBudget, and also shows the second actual journal control in the block that
                ' follows.
                Case "2120", "2160", "2220", "2225", "2228", "2250", "2255", "2259", "2270", "2276", "2278", "2130", "2170", "2320", "2330", "2360"
                    ps_VisibleTabSettingControl(True)
                    colRemovedTabs.Add(TabSegment)
                    colRemovedTabs.Add(TabCashFlow)
                    colRemovedTabs.Add(TabNTFS)
                    colRemovedTabs.Add(TabInterCo)
                    colRemovedTabs.Add(TabJr)

                    tabSetting.Controls.Remove(TabSegment)
                    tabSetting.Controls.Remove(TabCashFlow)
                    tabSetting.Controls.Remove(TabNTFS)
                    tabSetting.Controls.Remove(TabInterCo)
                    tabSetting.Controls.Remove(TabJr)

                    ps_VisibleBudgetPlanControl(True)
                    ps_VisibleBudgetJrActual1Control(True)
            End Select


            Select Case myDataFormat
                Case "2160", "2170"
                    ps_VisibleBudgetJrActual2Control(True)
            End Select

            'cash flow
            Select Case myDataFormat
                ' Cash flow codes keep only TabCashFlow and show the method, transaction exclude
                ' text and primary interco controls.
                Case "5200", "5500", "5620", "5630"
                    ps_VisibleTabSettingControl(True)
                    colRemovedTabs.Add(TabSegment)
                    colRemovedTabs.Add(TabBudget)
                    colRemovedTabs.Add(TabNTFS)
                    colRemovedTabs.Add(TabInterCo)
                    colRemovedTabs.Add(TabJr)

                    tabSetting.Controls.Remove(TabSegment)
                    tabSetting.Controls.Remove(TabBudget)
                    tabSetting.Controls.Remove(TabNTFS)
                    tabSetting.Controls.Remove(TabInterCo)
                    tabSetting.Controls.Remove(TabJr)

                    ps_VisibleCFMethodControl(True)

                    ps_VisibleCFTranxExcludeTextControl(True)
                    ps_VisiblePrimaryCFIntercoControl(True)
            End Select

            'JE/JL
            Select Case myDataFormat
                ' Journal codes keep only TabNTFS. Several of them also show the number field and
                ' current-year-only options set above.
                Case "4100", "4220", "4250", "4260", "4315", "4335", "4365", "4430", "4460", "4480", "4525", "4545", "4575", "4620", _
                     "4650", "4680", "4715", "4765", "4785"
                    ps_VisibleTabSettingControl(True)
                    colRemovedTabs.Add(TabSegment)
                    colRemovedTabs.Add(TabBudget)
                    colRemovedTabs.Add(TabCashFlow)
                    colRemovedTabs.Add(TabInterCo)
                    colRemovedTabs.Add(TabJr)

                    tabSetting.Controls.Remove(TabSegment)
                    tabSetting.Controls.Remove(TabBudget)
                    tabSetting.Controls.Remove(TabCashFlow)
                    tabSetting.Controls.Remove(TabInterCo)
                    tabSetting.Controls.Remove(TabJr)

            End Select

            'AP/AR
            Select Case myDataFormat
                ' AP/AR codes keep only TabInterCo.
                Case "6120", "6130", "6250", "6280"
                    ps_VisibleTabSettingControl(True)
                    colRemovedTabs.Add(TabSegment)
                    colRemovedTabs.Add(TabBudget)
                    colRemovedTabs.Add(TabCashFlow)
                    colRemovedTabs.Add(TabNTFS)
                    colRemovedTabs.Add(TabJr)

                    tabSetting.Controls.Remove(TabSegment)
                    tabSetting.Controls.Remove(TabBudget)
                    tabSetting.Controls.Remove(TabCashFlow)
                    tabSetting.Controls.Remove(TabNTFS)
                    tabSetting.Controls.Remove(TabJr)
            End Select

            'tempt cds
            Select Case myDataFormat
                ' Code "1430" keeps only TabJr. It is the only code whose group keeps that page.
                Case "1430"
                    ps_VisibleTabSettingControl(True)
                    colRemovedTabs.Add(TabSegment)
                    colRemovedTabs.Add(TabBudget)
                    colRemovedTabs.Add(TabCashFlow)
                    colRemovedTabs.Add(TabNTFS)
                    colRemovedTabs.Add(TabInterCo)

                    tabSetting.Controls.Remove(TabSegment)
                    tabSetting.Controls.Remove(TabBudget)
                    tabSetting.Controls.Remove(TabCashFlow)
                    tabSetting.Controls.Remove(TabNTFS)
                    tabSetting.Controls.Remove(TabInterCo)


            End Select
        End If

    End Sub


#End Region

End Class
