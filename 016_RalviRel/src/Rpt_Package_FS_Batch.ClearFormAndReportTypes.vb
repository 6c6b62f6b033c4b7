' Resets a batch report-package form to its default state and keeps each report tab's period
' picker consistent with the analysis radio button chosen on that tab. clearForm sets every tab's
' controls in one pass with bIsFromLoad raised. Setting a radio button's Checked there can raise
' the CheckedChanged handlers below, so part of the reset runs through them. Each handler picks
' which period list cboFromPeriodN loads, what lblFromPeriodN shows, and whether chkCompareN is
' ticked. chkCompareN is always left disabled, so the radio choice alone decides it.
Imports DrateTix
Imports FMergeBusiness
Imports FMergeControl
Partial Public Class Rpt_Package_FS_Batch
    Inherits bsForm

#Region "Form Methods"
    ''' <summary>
    ''' Restores every tab to its defaults, from the batch and output fields through each numbered
    ''' report tab. bIsFromLoad is raised for the whole run and lowered only at the end. Radio
    ''' changes made here can run the handlers in this file, which set mblnDirty and reload the
    ''' period lists. Nothing in this method sets mblnDirty back afterwards.
    ''' </summary>
    Private Sub clearForm()
        ' Raised before any control is touched, so code that reads bIsFromLoad during the change
        ' events fired below sees the reset still in progress.
        bIsFromLoad = True

        ' Returns to the first tab before fields are reset.
        tabRptPackage.SelectTab("Tab00")

        FolderBrowserDialog.SelectedPath = ""

        cboBatch.Text = ""
        ' Focus is set before the remaining fields are filled.
        cboBatch.Focus()
        txtImportLocation.Text = ""
        chkShowAll.Checked = False

        ChkAll.Checked = True

        ' Clears the batch name and copy flag held at form level, so a later action does not reuse
        ' the previous batch.
        sBatchName = ""
        blnCopy = False

        ' Load default location for save form
        clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        ' The default directory stored for this form name is shown here and replaces the empty
        ' text set above.
        txtImportLocation.Text = sConsoleDefaultDir

        txtPrefix.Text = ""
        txtSuffix.Text = "V1"
        chkDefaultName.Checked = True
        ' Prefix and suffix are set before this call, so gf_IntializeForm receives the defaults
        ' ("" and "V1") rather than the values left from the last use.
        pclsRptPackageFSBatch.gf_IntializeForm(txtPrefix, txtSuffix, txtFileName)
        chkManualSelection13.Checked = False

        cboGroup.Text = ""
        cboEntity.Text = ""
        ' The entity text is cleared before the default group is applied to cboGroup.
        Call pclsEntity.DefaultGroup(cboGroup)


        'VAR
        rdYearToDate1.Checked = True
        ' Setting rdYearToDate1 above raises rdCheck_Others1 only if it was not already checked,
        ' because CheckedChanged fires only on a real change. The period list is therefore
        ' reloaded only when the value changes. The level, details and format combos are then set
        ' through ReturnID with a value and a column name.
        cboLevel1.ReturnID("2", "ParameterID")
        cboDetails1.ReturnID("4", "ParameterID")
        ' The validating handler is called directly, with Nothing for the event arguments, so it
        ' runs on the new details value now rather than when the combo next loses focus.
        cboSOFPDetails_Validating(cboDetails1, Nothing)
        cboFormatType1.ReturnID("BS002", "Custom_Rpt_Code")
        chkRemoveZero1.Checked = True
        chkShowDetail1.Checked = False
        chkCustomDetailTotalOnly1.Checked = False

        'SOFP
        rdYearToDate2.Checked = True
        ' Same reset pattern as the first tab; only the level value differs. The second tab's
        ' radio change reaches rdCheck_Others2.
        cboLevel2.ReturnID("3", "ParameterID")
        cboDetails2.ReturnID("4", "ParameterID")
        cboSOFPDetails_Validating(cboDetails2, Nothing)
        cboFormatType2.ReturnID("BS002", "Custom_Rpt_Code")
        chkRemoveZero2.Checked = True
        chkShowDetail2.Checked = False
        chkCustomDetailTotalOnly2.Checked = False

        'CFS
        rdYearToDate3.Checked = True
        ' The third tab again differs only in its level value and uses the same details handler.
        cboLevel3.ReturnID("4", "ParameterID")
        cboDetails3.ReturnID("4", "ParameterID")
        cboSOFPDetails_Validating(cboDetails3, Nothing)
        cboFormatType3.ReturnID("BS002", "Custom_Rpt_Code")
        chkRemoveZero3.Checked = True
        chkShowDetail3.Checked = False
        chkCustomDetailTotalOnly3.Checked = False

        'SOPL/D
        rdYearToPeriod4.Checked = True
        ' From the fourth tab on, year-to-period is the default. Checking it makes rdCheck_Others4
        ' load the "Montly" list and label the picker "Period". These tabs validate details with
        ' cboSOPLDiscDetails_Validating and use the "IS002" format instead of "BS002".
        cboLevel4.ReturnID("2", "ParameterID")
        cboDetails4.ReturnID("4", "ParameterID")
        cboSOPLDiscDetails_Validating(cboDetails4, Nothing)
        cboFormatType4.ReturnID("IS002", "Custom_Rpt_Code")
        chkRemoveZero4.Checked = True
        chkShowDetail4.Checked = False
        chkCustomDetailTotalOnly4.Checked = False

        'CPL / COI
        rdYearToPeriod5.Checked = True
        ' The fifth tab's default goes through rdCheck_Others5, which takes the same
        ' year-to-period branch as the fourth.
        cboLevel5.ReturnID("3", "ParameterID")
        cboDetails5.ReturnID("4", "ParameterID")
        cboSOPLDiscDetails_Validating(cboDetails5, Nothing)
        cboFormatType5.ReturnID("IS002", "Custom_Rpt_Code")
        chkRemoveZero5.Checked = True
        chkShowDetail5.Checked = False
        chkCustomDetailTotalOnly5.Checked = False

        'SOCE
        rdYearToPeriod6.Checked = True
        ' The sixth tab's year-to-period default is handled by rdCheck_Others6.
        cboLevel6.ReturnID("4", "ParameterID")
        cboDetails6.ReturnID("4", "ParameterID")
        cboSOPLDiscDetails_Validating(cboDetails6, Nothing)
        cboFormatType6.ReturnID("IS002", "Custom_Rpt_Code")
        chkRemoveZero6.Checked = True
        chkShowDetail6.Checked = False
        chkCustomDetailTotalOnly6.Checked = False

        'SORE
        rdYearToPeriod7.Checked = True
        ' The seventh tab has no details or format combo to reset. Its year-to-period default
        ' makes rdCheck_Others7 load the "Monthly" list.
        cboLevel7.ReturnID("4", "ParameterID")
        chkRemoveZero7.Checked = True
        chkShowDetail7.Checked = False

        'Composite
        rdYearToDate8.Checked = True
        ' The composite tab's year-to-date default goes through rdCheck_Others8, which loads the
        ' list passed as "" and labels it with clsData.TransactionYearType. Of its hide options,
        ' only the PYA one starts ticked.
        cboLevel8.ReturnID("4", "ParameterID") 'Default for Composite
        cboDetails8.ReturnID("4", "ParameterID")
        chkRemoveZero8.Checked = True
        chkShowDetail8.Checked = False
        chkOCIAbovePL8.Checked = False
        chkHideOCI8.Checked = False
        chkHideOwnerTranx8.Checked = False
        chkVariance8.Checked = False
        chkHideAdjBalBf8.Checked = False
        chkHidePYA8.Checked = True

        'User Defined Format
        cboOptionType9.Text = ""
        ' The panel is hidden together with the cleared option type, so it does not stay visible
        ' from an earlier selection.
        pnlCF.Visible = False
        cboLevel9.ReturnID("4", "ParameterID")
        cboCFReconDesc9.Text = ""

        'User Defined Rearranged Format
        rdYearToPeriod10.Checked = True
        cboLevel10.ReturnID("4", "ParameterID")
        cboDetails10.ReturnID("4", "ParameterID")
        ' This tab has no CheckedChanged handler for year-to-period here. Only its details
        ' validation is run directly.
        cboSOPLDiscDetails_Validating(cboDetails10, Nothing)
        chkRemoveZero10.Checked = True
        chkShowDetail10.Checked = False
        chkCustomDetailTotalOnly10.Checked = False

        'Segmental
        rdIndustries11.Checked = True
        ' Both segmental tabs default to the same pair of radio options and the "SGMT001" format.
        ' Show-detail is re-enabled before being unticked.
        rdSubGroup11.Checked = True
        cboLevel11.ReturnID("4", "ParameterID")
        cboFormatType11.ReturnID("SGMT001", "Custom_Rpt_Code")
        chkRemoveZero11.Checked = True
        chkShowDetail11.Enabled = True
        chkShowDetail11.Checked = False

        rdIndustries12.Checked = True
        rdSubGroup12.Checked = True
        cboLevel12.ReturnID("4", "ParameterID")
        cboFormatType12.ReturnID("SGMT001", "Custom_Rpt_Code")
        chkRemoveZero12.Checked = True
        chkShowDetail12.Enabled = True
        chkShowDetail12.Checked = False

        'Aggregate Individule FS

        cboFromYear13.Text = ""
        ' The aggregate individual tab starts with an empty, disabled from-period and a to-year
        ' and to-period set from clsData's current year and period.
        cboFromPeriod13.Text = ""
        cboFromPeriod13.Enabled = False
        cboToYear13.ReturnID(clsData.CurrentYear, "FiscalYear")
        cboToPeriod13.ReturnID(clsData.CurrentPeriod, "FiscalPeriod")
        cboToPeriod13.Enabled = True
        cboAggGroup13.Text = ""
        cboAggGroup13.Enabled = True
        cboAggEntity13.Text = ""
        cboAggEntity13.Enabled = True


        'Aggregate All FS

        cboFromYear14.Text = ""
        cboFromPeriod14.Text = ""
        cboFromPeriod14.Enabled = False
        cboToYear14.ReturnID(clsData.CurrentYear, "FiscalYear")
        ' After the to-year is set, this call receives the year combo, the period combo and False.
        ' The individual aggregate tab above does not make this call for its own pair.
        JrCOAcboYearTextChangedDetail(cboToYear14, cboToPeriod14, False)
        cboToPeriod14.Enabled = True
        cboAgrGroup14.Text = ""
        cboAgrGroup14.Enabled = True
        cboAgrEntity14.Text = ""
        cboAgrEntity14.Enabled = True
        cboView14.ReturnID("1", "ParameterID")
        cboSortBy14.ReturnID("1000", "ParameterID")
        chkExcludeAutoReversal14.Checked = True
        chkChangePLDivtoRE14.Checked = True

        'Percentage of Shareholding
        rbtnDirect15.Checked = True
        ' Common shareholding-combo set-up runs before the "Immediate Holding" type is selected,
        ' so the selection is made on the initialised combo.
        cboPercentageShareholdingInitializeCommon()

        cboPercentageShareholding15.ReturnID("Immediate Holding", "Type")

        ' The same gf_IntializeForm is used here with a period combo and its label instead of the
        ' file-name text boxes.
        pclsRptPackageFSBatch.gf_IntializeForm(cboFromPeriod15, lblFromPeriod15)
        cboLevel15.ReturnID("4", "ParameterID")
        chkRemoveZero15.Checked = True
        chkShowDetail15.Checked = False

        'Inter-company Trail Balance Comparison
        pclsRptPackageFSBatch.gf_IntializeForm(cboFromPeriod16, lblFromPeriod16)
        ' Ticked and then disabled, so the inter-company comparison always runs with this option
        ' on and the user cannot untick it.
        chkIsGroup16.Checked = True
        chkIsGroup16.Enabled = False
        Call pclsEntity.DefaultGroup(cboEntity16)
        chkRemoveZero16.Checked = True
        chkShowDetail16.Checked = False

        chkDoNotRemove.Checked = False

        ' Lowered only after every tab is reset, including the direct handler calls above.
        bIsFromLoad = False

    End Sub

    ''' <summary>
    ''' Runs on CheckedChanged despite its name. Choosing yearly analysis loads the "Year" list and
    ''' forces compare on. Unchecking does nothing beyond clearing errors and setting mblnDirty.
    ''' </summary>
    Private Sub rdAnalysisYearly1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisYearly1.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Y
        If rdAnalysisYearly1.Checked = True Then
            lblFromPeriod1.Text = "Year"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod1, lblFromPeriod1.Text)
            rdCommonEvent()
            cboFromPeriod1.Focus()
            chkCompare1.Checked = True
            chkCompare1.Enabled = False


        End If
    End Sub
    ''' <summary>
    ''' Shared by the comparison and year-to-date radios of the first tab. Both load the list passed
    ''' as "" and label it with the transaction year type, and both turn compare off.
    ''' </summary>
    Private Sub rdCheck_Others1(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisComparison1.CheckedChanged, rdYearToDate1.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Y
        Dim rdObj As RadioButton

        rdObj = CType(sender, RadioButton)

        ' Runs for checked and unchecked senders alike, so the query type is back to Normal before
        ' any list is loaded.
        cboFromPeriod1.QuerryType = FMerge_LookUp.intQuerryType.Normal

        If rdObj.Checked = True Then
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod1, "")
            lblFromPeriod1.Text = clsData.TransactionYearType
            cboFromPeriod1.Focus()
            rdCommonEvent()

            ' Compare ends up unticked and disabled for both senders, unlike the yearly and
            ' quarterly options.
            chkCompare1.Checked = False
            chkCompare1.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Unlike the yearly handler, this one has an Else branch: when this radio is unchecked,
    ''' compare is unticked. When the user moves from quarterly to yearly, this handler and the
    ''' yearly one both set chkCompare1, and whichever runs last decides it.
    ''' </summary>
    Private Sub rdAnalysisQuarterly1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisQuarterly1.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Y
        Dim rdObj As RadioButton
        rdObj = CType(sender, RadioButton)
        If rdObj.Checked = True Then
            lblFromPeriod1.Text = "Quarter"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod1, lblFromPeriod1.Text)
            cboFromPeriod1.Focus()
            rdCommonEvent()
            ' Only one radio raises this handler, so the name test always passes when checked. The
            ' test matters in the later tabs, where the same handler serves three radios.
            If rdObj.Name = "rdAnalysisQuarterly1" Then
                chkCompare1.Checked = True
                chkCompare1.Enabled = False
            End If
        Else
            chkCompare1.Checked = False
            chkCompare1.Enabled = False

        End If
    End Sub
    ''' <summary>
    ''' Yearly handler for the second tab, with the same rule: "Year" list and compare forced on.
    ''' </summary>
    Private Sub rdAnalysisYearly2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisYearly2.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Y

        If rdAnalysisYearly2.Checked = True Then
            lblFromPeriod2.Text = "Year"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod2, lblFromPeriod2.Text)
            rdCommonEvent()
            cboFromPeriod2.Focus()
            chkCompare2.Checked = True
            chkCompare2.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Comparison and year-to-date handler for the second tab. It resets the query type, then loads
    ''' the list passed as "" with the transaction-year label, and turns compare off.
    ''' </summary>
    Private Sub rdCheck_Others2(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisComparison2.CheckedChanged, rdYearToDate2.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Y
        Dim rdObj As RadioButton

        rdObj = CType(sender, RadioButton)

        cboFromPeriod2.QuerryType = FMerge_LookUp.intQuerryType.Normal

        If rdObj.Checked = True Then
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod2, "")
            lblFromPeriod2.Text = clsData.TransactionYearType
            cboFromPeriod2.Focus()
            rdCommonEvent()
            chkCompare2.Checked = False
            chkCompare2.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Quarterly handler for the second tab. Checked gives the "Quarter" list with compare on;
    ''' unchecked turns compare off.
    ''' </summary>
    Private Sub rdAnalysisQuarterly2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisQuarterly2.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Y
        Dim rdObj As RadioButton
        rdObj = CType(sender, RadioButton)
        If rdObj.Checked = True Then
            lblFromPeriod2.Text = "Quarter"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod2, lblFromPeriod2.Text)
            cboFromPeriod2.Focus()
            rdCommonEvent()
            If rdObj.Name = "rdAnalysisQuarterly2" Then
                chkCompare2.Checked = True
                chkCompare2.Enabled = False
            End If

        Else
            chkCompare2.Checked = False
            chkCompare2.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Yearly handler for the third tab.
    ''' </summary>
    Private Sub rdAnalysisYearly3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisYearly3.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Y
        If rdAnalysisYearly3.Checked = True Then
            lblFromPeriod3.Text = "Year"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod3, lblFromPeriod3.Text)
            rdCommonEvent()
            cboFromPeriod3.Focus()

            chkCompare3.Checked = True
            chkCompare3.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Comparison and year-to-date handler for the third tab, following the first tab's rules.
    ''' </summary>
    Private Sub rdCheck_Others3(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisComparison3.CheckedChanged, rdYearToDate3.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Y
        Dim rdObj As RadioButton

        rdObj = CType(sender, RadioButton)

        cboFromPeriod3.QuerryType = FMerge_LookUp.intQuerryType.Normal

        If rdObj.Checked = True Then
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod3, "")
            lblFromPeriod3.Text = clsData.TransactionYearType
            cboFromPeriod3.Focus()
            rdCommonEvent()
            chkCompare3.Checked = False
            chkCompare3.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Quarterly handler for the third tab.
    ''' </summary>
    Private Sub rdAnalysisQuarterly3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisQuarterly3.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Y
        Dim rdObj As RadioButton
        rdObj = CType(sender, RadioButton)
        If rdObj.Checked = True Then
            lblFromPeriod3.Text = "Quarter"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod3, lblFromPeriod3.Text)
            cboFromPeriod3.Focus()
            rdCommonEvent()
            If rdObj.Name = "rdAnalysisQuarterly3" Then
                chkCompare3.Checked = True
                chkCompare3.Enabled = False
            End If

        Else
            chkCompare3.Checked = False
            chkCompare3.Enabled = False

        End If
    End Sub
    ''' <summary>
    ''' Yearly handler for the fourth tab. Here focus moves before rdCommonEvent runs, the reverse
    ''' of the first three tabs.
    ''' </summary>
    Private Sub rdAnalysisYearly4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisYearly4.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Y
        If rdAnalysisYearly4.Checked = True Then
            lblFromPeriod4.Text = "Year"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod4, lblFromPeriod4.Text)
            cboFromPeriod4.Focus()
            rdCommonEvent()
            chkCompare4.Checked = True
            chkCompare4.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Serves four radios. Only year-to-period loads the "Montly" list and the "Period" label; the
    ''' comparison, comparison-YTD and year-to-date radios take the transaction-year branch. Compare
    ''' is always turned off. This tab does not reset QuerryType.
    ''' </summary>
    Public Sub rdCheck_Others4(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisComparison4.CheckedChanged, rdAnalysisComparisonYTD4.CheckedChanged, rdYearToDate4.CheckedChanged, rdYearToPeriod4.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Y
        Dim rdObj As RadioButton

        rdObj = CType(sender, RadioButton)

        If rdObj.Checked = True Then
            ' Tests the year-to-period radio itself rather than the sender. Since the sender is
            ' checked at this point, the result matches. For example, checking
            ' rdAnalysisComparisonYTD4 falls to the Else branch.
            If rdYearToPeriod4.Checked = True Then
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod4, "Montly")
                lblFromPeriod4.Text = "Period"
            Else
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod4, "")
                lblFromPeriod4.Text = clsData.TransactionYearType
            End If
            cboFromPeriod4.Focus()
            rdCommonEvent()
            chkCompare4.Checked = False
            chkCompare4.Enabled = False

        End If


    End Sub
    ''' <summary>
    ''' Serves the quarterly, year-to-quarter and multiple-quarterly radios. All three load the
    ''' "Quarter" list when checked.
    ''' </summary>
    Private Sub rdAnalysisQuarterly4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisQuarterly4.CheckedChanged, rdYearToQuarter4.CheckedChanged, rdMultipleQuarterly4.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Y
        Dim rdObj As RadioButton
        rdObj = CType(sender, RadioButton)
        If rdObj.Checked = True Then
            lblFromPeriod4.Text = "Quarter"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod4, lblFromPeriod4.Text)
            cboFromPeriod4.Focus()
            rdCommonEvent()
            ' Only plain quarterly analysis ticks compare. For example, checking
            ' rdMultipleQuarterly4 gives the "Quarter" list with compare unticked.
            If rdObj.Name = "rdAnalysisQuarterly4" Then
                chkCompare4.Checked = True
                chkCompare4.Enabled = False
            Else
                chkCompare4.Checked = False
                chkCompare4.Enabled = False

            End If
        Else
            ' Runs when any of the three senders is unchecked.
            chkCompare4.Checked = False
            chkCompare4.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Yearly handler for the fifth tab, the same as the fourth.
    ''' </summary>
    Private Sub rdAnalysisYearly5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisYearly5.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Y
        If rdAnalysisYearly5.Checked = True Then
            lblFromPeriod5.Text = "Year"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod5, lblFromPeriod5.Text)
            cboFromPeriod5.Focus()
            rdCommonEvent()
            chkCompare5.Checked = True
            chkCompare5.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' The fifth tab's four-radio handler. Only year-to-period gives the "Montly" list and the
    ''' "Period" label.
    ''' </summary>
    Public Sub rdCheck_Others5(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisComparison5.CheckedChanged, rdAnalysisComparisonYTD5.CheckedChanged, rdYearToDate5.CheckedChanged, rdYearToPeriod5.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Y
        Dim rdObj As RadioButton

        rdObj = CType(sender, RadioButton)

        If rdObj.Checked = True Then
            If rdYearToPeriod5.Checked = True Then
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod5, "Montly")
                lblFromPeriod5.Text = "Period"
            Else
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod5, "")
                lblFromPeriod5.Text = clsData.TransactionYearType
            End If

            cboFromPeriod5.Focus()
            rdCommonEvent()

            chkCompare5.Checked = False
            chkCompare5.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' The fifth tab's quarterly-family handler. For example, checking rdYearToQuarter5 loads the
    ''' "Quarter" list, fails the name test, and leaves compare off.
    ''' </summary>
    Private Sub rdAnalysisQuarterly5_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisQuarterly5.CheckedChanged, rdYearToQuarter5.CheckedChanged, rdMultipleQuarterly5.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Y
        Dim rdObj As RadioButton
        rdObj = CType(sender, RadioButton)
        If rdObj.Checked = True Then
            lblFromPeriod5.Text = "Quarter"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod5, lblFromPeriod5.Text)
            cboFromPeriod5.Focus()
            rdCommonEvent()
            If rdObj.Name = "rdAnalysisQuarterly5" Then
                chkCompare5.Checked = True
                chkCompare5.Enabled = False
            Else
                chkCompare5.Checked = False
                chkCompare5.Enabled = False

            End If
        Else
            chkCompare5.Checked = False
            chkCompare5.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' Yearly handler for the sixth tab.
    ''' </summary>
    Private Sub rdAnalysisYearly6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisYearly6.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Y
        If rdAnalysisYearly6.Checked = True Then
            lblFromPeriod6.Text = "Year"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod6, lblFromPeriod6.Text)
            cboFromPeriod6.Focus()
            rdCommonEvent()
            chkCompare6.Checked = True
            chkCompare6.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' The sixth tab's four-radio handler. Year-to-period gives the "Montly" list; the others take
    ''' the transaction-year label.
    ''' </summary>
    Public Sub rdCheck_Others6(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisComparison6.CheckedChanged, rdAnalysisComparisonYTD6.CheckedChanged, rdYearToDate6.CheckedChanged, rdYearToPeriod6.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Y
        Dim rdObj As RadioButton

        rdObj = CType(sender, RadioButton)

        If rdObj.Checked = True Then
            If rdYearToPeriod6.Checked = True Then
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod6, "Montly")
                lblFromPeriod6.Text = "Period"
            Else
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod6, "")
                lblFromPeriod6.Text = clsData.TransactionYearType
            End If
            cboFromPeriod6.Focus()
            rdCommonEvent()
            chkCompare6.Checked = False
            chkCompare6.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The sixth tab's quarterly-family handler, with the same three senders and compare rule as
    ''' the fourth.
    ''' </summary>
    Private Sub rdAnalysisQuarterly6_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisQuarterly6.CheckedChanged, rdYearToQuarter6.CheckedChanged, rdMultipleQuarterly6.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Y
        Dim rdObj As RadioButton
        rdObj = CType(sender, RadioButton)
        If rdObj.Checked = True Then
            lblFromPeriod6.Text = "Quarter"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod6, lblFromPeriod6.Text)
            cboFromPeriod6.Focus()
            rdCommonEvent()
            If rdObj.Name = "rdAnalysisQuarterly6" Then
                chkCompare6.Checked = True
                chkCompare6.Enabled = False
            Else
                chkCompare6.Checked = False
                chkCompare6.Enabled = False

            End If
        Else
            chkCompare6.Checked = False
            chkCompare6.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Yearly handler for the seventh tab.
    ''' </summary>
    Private Sub rdAnalysisYearly7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisYearly7.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Y
        If rdAnalysisYearly7.Checked = True Then
            lblFromPeriod7.Text = "Year"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod7, lblFromPeriod7.Text)
            cboFromPeriod7.Focus()
            rdCommonEvent()
            chkCompare7.Checked = True
            chkCompare7.Enabled = False

        End If


    End Sub

    ''' <summary>
    ''' The seventh tab's four-radio handler. Compare is always turned off.
    ''' </summary>
    Private Sub rdCheck_Others7(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisComparison7.CheckedChanged, rdAnalysisComparisonYTD7.CheckedChanged, rdYearToDate7.CheckedChanged, rdYearToPeriod7.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Y
        Dim rdObj As RadioButton

        rdObj = CType(sender, RadioButton)

        If rdObj.Checked = True Then
            ' This tab passes "Monthly" to the lookup, where the fourth, fifth, sixth and eighth
            ' tabs pass "Montly".
            If rdYearToPeriod7.Checked = True Then
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod7, "Monthly")
                lblFromPeriod7.Text = "Period"
            Else
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod7, "")
                lblFromPeriod7.Text = clsData.TransactionYearType
            End If
            cboFromPeriod7.Focus()
            rdCommonEvent()
            chkCompare7.Checked = False
            chkCompare7.Enabled = False

        End If


    End Sub

    ''' <summary>
    ''' Also handles year-to-quarter and multiple-quarter. Only plain quarterly analysis turns
    ''' compare on; the other two turn it off.
    ''' </summary>
    Private Sub rdAnalysisQuarterly7_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisQuarterly7.CheckedChanged, rdYearToQuarter7.CheckedChanged, rdMultipleQuarterly7.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Y
        Dim rdObj As RadioButton
        rdObj = CType(sender, RadioButton)
        If rdObj.Checked = True Then
            lblFromPeriod7.Text = "Quarter"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod7, lblFromPeriod7.Text)
            cboFromPeriod7.Focus()
            rdCommonEvent()
            If rdObj.Name = "rdAnalysisQuarterly7" Then
                chkCompare7.Checked = True
                chkCompare7.Enabled = False
            Else
                chkCompare7.Checked = False
                chkCompare7.Enabled = False
            End If
        Else
            chkCompare7.Checked = False
            chkCompare7.Enabled = False
        End If


    End Sub
    ''' <summary>
    ''' Composite tab handler for year-to-date and year-to-period. It has no compare checkbox to
    ''' manage, so it only picks the period list and label.
    ''' </summary>
    Public Sub rdCheck_Others8(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdYearToDate8.CheckedChanged, rdYearToPeriod8.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Y
        Dim rdObj As RadioButton

        rdObj = CType(sender, RadioButton)

        If rdObj.Checked = True Then
            ' Year-to-period loads the "Montly" list with the "Period" label; year-to-date takes
            ' the transaction-year list and label.
            If rdYearToPeriod8.Checked = True Then
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod8, "Montly")
                lblFromPeriod8.Text = "Period"
            Else
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod8, "")
                lblFromPeriod8.Text = clsData.TransactionYearType
            End If
            cboFromPeriod8.Focus()
            rdCommonEvent()
        End If

    End Sub
    ''' <summary>
    ''' Raised only by year-to-quarter on the composite tab. It loads the "Quarter" list and touches
    ''' no compare setting.
    ''' </summary>
    Private Sub rdAnalysisQuarterly8_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdYearToQuarter8.CheckedChanged
        objError.Clear()
        mblnDirty = clsData.Modified.Y
        Dim rdObj As RadioButton
        rdObj = CType(sender, RadioButton)
        If rdObj.Checked = True Then
            lblFromPeriod8.Text = "Quarter"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod8, lblFromPeriod8.Text)
            cboFromPeriod8.Focus()
            rdCommonEvent()
        End If
    End Sub

    ''' <summary>
    ''' Yearly handler for the user-defined rearranged tab. Unlike the others, it neither clears
    ''' objError nor sets mblnDirty.
    ''' </summary>
    Private Sub rdAnalysisYearly10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisYearly10.CheckedChanged
        If rdAnalysisYearly10.Checked = True Then
            lblFromPeriod10.Text = "Year"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod10, lblFromPeriod10.Text)
            cboFromPeriod10.Focus()
            rdCommonEvent()

            ' As on the other tabs, yearly analysis forces compare on and locks it.
            chkCompare10.Checked = True
            chkCompare10.Enabled = False

        End If

    End Sub
#End Region

End Class
