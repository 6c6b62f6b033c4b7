' Keeps the batch report form's entity, group, detail-level and period controls consistent as the
' user edits them, and lays out the grids of its lookup controls once their data is bound.
' Changing the main entity either frees every section's detail level and analysis options, or sets
' each detail level through ReturnID with 4 on ParameterID, locks it, and copies the entity into
' sections 13 and 14, whose own TextChanged handlers then run. The section 13 and 14 entity
' handlers, like the cboAggEntity13 and cboAgrEntity14 handlers, keep entity and group mutually
' exclusive within their section. Detail-level Validating handlers enable the analysis radios only
' for ParameterID 4 and otherwise fall back to a year-to style option, while year TextChanged
' handlers reset and reload the matching period lookup. Most handlers clear objError and set
' mblnDirty, so an edit marks the form as modified.
Imports System.ComponentModel

Imports DrateTix
Imports FMergeBusiness.clsData
Imports FMergeControl.FMergeControl

Partial Public Class Rpt_Package_FS_Batch
    Inherits bsForm

#Region "Variables and Events on Format Report"
#Region "Main Caption"

    ''' <summary>
    ''' Runs on every text change of the main entity, including changes made in code. A blank entity
    ''' re-enables the group and each section's detail level and analysis options. A named entity
    ''' disables the group, sets each detail level through ReturnID with 4 on ParameterID and locks
    ''' it, so the two branches must be kept in step section by section.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' Clears earlier validation messages and marks the form modified before any dependent
        ' control is written, since the writes below to cboEntity13 and cboEntity14 raise their
        ' own TextChanged handlers.
        objError.Clear()

        mblnDirty = Modified.Yes 'SRS - 12

        ' Any non-empty string compares greater than "", so choosing an entity wipes the group and
        ' the two stay exclusive. Whitespace-only text such as "  " also passes this test and
        ' clears the group, yet the Trim test below treats it as blank and re-enables the group.
        If cboEntity.Text > "" Then
            cboGroup.Text = ""
        End If

        ' Blank entity: each section regains a free choice of detail level and analysis option.
        ' The radios are only enabled here, not checked, so earlier selections stay as they were.
        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
            cboDetails1.Enabled = True
            rdAnalysisComparison1.Enabled = True
            rdAnalysisQuarterly1.Enabled = True
            rdAnalysisYearly1.Enabled = True


            cboDetails2.Enabled = True
            rdAnalysisComparison2.Enabled = True
            rdAnalysisQuarterly2.Enabled = True
            rdAnalysisYearly2.Enabled = True

            cboDetails3.Enabled = True
            rdAnalysisComparison3.Enabled = True
            rdAnalysisQuarterly3.Enabled = True
            rdAnalysisYearly3.Enabled = True


            cboDetails4.Enabled = True
            rdAnalysisComparison4.Enabled = True
            rdAnalysisQuarterly4.Enabled = True
            rdAnalysisYearly4.Enabled = True
            ' Sections 4, 5, 6 and 10 also carry multiple-quarterly and YTD comparison radios, so
            ' they have two more controls to re-enable than sections 1 to 3.
            rdMultipleQuarterly4.Enabled = True
            rdAnalysisComparisonYTD4.Enabled = True


            cboDetails5.Enabled = True
            rdAnalysisComparison5.Enabled = True
            rdAnalysisQuarterly5.Enabled = True
            rdAnalysisYearly5.Enabled = True
            rdMultipleQuarterly5.Enabled = True
            rdAnalysisComparisonYTD5.Enabled = True

            cboDetails6.Enabled = True
            rdAnalysisComparison6.Enabled = True
            rdAnalysisQuarterly6.Enabled = True
            rdAnalysisYearly6.Enabled = True
            rdMultipleQuarterly6.Enabled = True
            rdAnalysisComparisonYTD6.Enabled = True

            ' Section 8 has only a detail level to re-enable, and section 9 has its reconciliation
            ' description cleared rather than passed to gf_IntializeForm as in the named-entity
            ' branch.
            cboDetails8.Enabled = True
            cboCFReconDesc9.Text = ""
            cboDetails10.Enabled = True
            rdAnalysisComparison10.Enabled = True
            rdAnalysisQuarterly10.Enabled = True
            rdAnalysisYearly10.Enabled = True
            rdMultipleQuarterly10.Enabled = True
            rdAnalysisComparisonYTD10.Enabled = True
            ' Sections 13 and 14 follow the main entity only while their manual-selection box is
            ' unchecked; with it checked, the entity the user picked there is left alone.
            If chkManualSelection13.Checked = False Then
                cboEntity13.Text = "" 'to break the ReturnID loop in cboWaterfall Table
            End If
            If chkManualSelection14.Checked = False Then
                cboEntity14.Text = "" 'to break the ReturnID loop in cboWaterfall Table
            End If
        Else
            ' Named entity: the group is locked because entity and group are exclusive. Each
            ' detail level is then set through ReturnID with 4 on ParameterID and disabled.
            ' ParameterID 4 is the value the Validating handlers below treat as allowing every
            ' analysis option, so the radios are enabled to match.
            cboGroup.Enabled = False

            'SRS - 5.1 Code Updates for Default Parameters

            cboDetails1.ReturnID("4", "ParameterID")  ''Change on 31/08/2012 - Hide period for Gaap Mapping
            cboDetails1.Enabled = False
            rdAnalysisComparison1.Enabled = True
            rdAnalysisQuarterly1.Enabled = True
            rdAnalysisYearly1.Enabled = True


            cboDetails2.ReturnID("4", "ParameterID")  ''Change on 31/08/2012 - Hide period for Gaap Mapping
            cboDetails2.Enabled = False
            rdAnalysisComparison2.Enabled = True
            rdAnalysisQuarterly2.Enabled = True
            rdAnalysisYearly2.Enabled = True


            cboDetails3.ReturnID("4", "ParameterID")  ''Change on 20/08/2012 - Hide period for Gaap Mapping
            cboDetails3.Enabled = False
            rdAnalysisComparison3.Enabled = True
            rdAnalysisQuarterly3.Enabled = True
            rdAnalysisYearly3.Enabled = True


            cboDetails4.ReturnID("4", "ParameterID")   ''Change on 31/08/2012 - Hide period for Gaap Mapping
            cboDetails4.Enabled = False
            rdAnalysisComparison4.Enabled = True
            rdAnalysisQuarterly4.Enabled = True
            rdMultipleQuarterly4.Enabled = True
            rdAnalysisYearly4.Enabled = True
            rdAnalysisComparisonYTD4.Enabled = True

            cboDetails5.ReturnID("4", "ParameterID")   ''Change on 31/08/2012 - Hide period for Gaap Mapping
            cboDetails5.Enabled = False
            rdAnalysisComparison5.Enabled = True
            rdAnalysisQuarterly5.Enabled = True
            rdMultipleQuarterly5.Enabled = True
            rdAnalysisYearly5.Enabled = True
            rdAnalysisComparisonYTD5.Enabled = True

            cboDetails6.ReturnID("4", "ParameterID")   ''Change on 31/08/2012 - Hide period for Gaap Mapping
            cboDetails6.Enabled = False
            rdAnalysisComparison6.Enabled = True
            rdAnalysisQuarterly6.Enabled = True
            rdMultipleQuarterly6.Enabled = True
            rdAnalysisYearly6.Enabled = True
            rdAnalysisComparisonYTD6.Enabled = True

            cboDetails8.ReturnID("4", "ParameterID")   ''Change on 31/08/2012 - Hide period for Gaap Mapping
            cboDetails8.Enabled = False
            ' Section 9 has no detail level; its option type and period lookups and its
            ' reconciliation description are passed, with the current group and entity, to
            ' pclsRptPackageFSBatch.gf_IntializeForm.
            pclsRptPackageFSBatch.gf_IntializeForm(cboOptionType9, cboPeriod9, cboGroup, cboEntity, cboCFReconDesc9)  'SRSV5.0 2010-64

            cboDetails10.ReturnID("4", "ParameterID")   ''Change on 31/08/2012 - Hide period for Gaap Mapping
            cboDetails10.Enabled = False
            rdAnalysisComparison10.Enabled = True
            rdAnalysisQuarterly10.Enabled = True
            rdMultipleQuarterly10.Enabled = True
            rdAnalysisYearly10.Enabled = True
            rdAnalysisComparisonYTD10.Enabled = True
            ' Passes the main entity's Description to cboEntity13 and cboEntity14 through ReturnID
            ' on their Description column. Their TextChanged handlers return at once because
            ' manual selection is unchecked, so their groups and the dirty flag are not touched a
            ' second time.
            If chkManualSelection13.Checked = False Then
                cboEntity13.ReturnID(cboEntity.Text("Description"), "Description")
            End If
            If chkManualSelection14.Checked = False Then
                cboEntity14.ReturnID(cboEntity.Text("Description"), "Description")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Acts on the section 13 entity only when the user picks it by hand. When the main entity
    ''' handler writes it, manual selection is unchecked and this returns before anything changes.
    ''' Otherwise a non-blank entity clears and disables cboGroup13, and a blank one re-enables and
    ''' clears it.
    ''' </summary>
    Private Sub cboEntity13_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity13.TextChanged
        If chkManualSelection13.Checked = False Then
            Exit Sub
        End If

        objError.Clear()
        mblnDirty = Modified.Yes 'SRS - 12

        If cboEntity13.Text > "" Then
            cboGroup13.Text = ""
        End If

        If cboEntity13.Text.Trim = "" Then
            cboGroup13.Enabled = True
            cboGroup13.Text = ""
        Else
            cboGroup13.Enabled = False
        End If


    End Sub
    ''' <summary>
    ''' Same rule as cboEntity13_TextChanged, applied to section 14 and gated by
    ''' chkManualSelection14.
    ''' </summary>
    Private Sub cboEntity14_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity14.TextChanged
        If chkManualSelection14.Checked = False Then
            Exit Sub
        End If

        objError.Clear()
        mblnDirty = Modified.Yes 'SRS - 12

        If cboEntity14.Text > "" Then
            cboGroup14.Text = ""
        End If

        If cboEntity14.Text.Trim = "" Then
            cboGroup14.Enabled = True
            cboGroup14.Text = ""
        Else
            cboGroup14.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' Keeps cboAggEntity13 and cboAggGroup13 exclusive in the same way, but with no
    ''' manual-selection check, so every change, typed or set in code, clears errors and marks the
    ''' form modified.
    ''' </summary>
    Private Sub cboAggEntity13_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAggEntity13.TextChanged
        objError.Clear()
        mblnDirty = Modified.Yes 'SRS - 12

        If cboAggEntity13.Text > "" Then
            cboAggGroup13.Text = ""
        End If

        If cboAggEntity13.Text.Trim = "" Then
            cboAggGroup13.Enabled = True
            cboAggGroup13.Text = ""
        Else
            cboAggGroup13.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Mirror of cboAggEntity13_TextChanged for cboAgrEntity14 and cboAgrGroup14.
    ''' </summary>
    Private Sub cboAgrEntity14_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAgrEntity14.TextChanged
        objError.Clear()
        mblnDirty = Modified.Yes 'SRS - 12

        If cboAgrEntity14.Text > "" Then
            cboAgrGroup14.Text = ""
        End If

        If cboAgrEntity14.Text.Trim = "" Then
            cboAgrGroup14.Enabled = True
            cboAgrGroup14.Text = ""
        Else
            cboAgrGroup14.Enabled = False
        End If

    End Sub
#End Region
    ''' <summary>
    ''' Runs after a format-type lookup grid is bound. It hides the report code and row-number
    ''' columns and shows only the description, headed Description and 105 wide. Each named column
    ''' must be in the bound data: DataGridView returns Nothing for an unknown column name, and the
    ''' property set then throws.
    ''' </summary>
    Private Sub cboFormatType_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFormatType1.DataCompleteBinding _
       , cboFormatType2.DataCompleteBinding _
       , cboFormatType3.DataCompleteBinding _
       , cboFormatType4.DataCompleteBinding _
       , cboFormatType5.DataCompleteBinding _
       , cboFormatType6.DataCompleteBinding _
       , cboFormatType11.DataCompleteBinding _
       , cboFormatType12.DataCompleteBinding

        Dim cboFormatType As FMerge_LookUpDGV = DirectCast(sender, FMerge_LookUpDGV)
        Dim dgvLookUp As DataGridView = cboFormatType.dgvLookUp
        dgvLookUp.Columns("Fin_CustomReport").Visible = False
        dgvLookUp.Columns("Custom_Rpt_Code").Visible = False
        dgvLookUp.Columns("RowNo").Visible = False
        dgvLookUp.Columns("Custom_Rpt_Description").HeaderText = "Description"
        dgvLookUp.Columns("Custom_Rpt_Description").Width = 105
        dgvLookUp = Nothing
    End Sub
    ''' <summary>
    ''' Same grid shaping for the account-level lookups, which bind ParameterType, ParameterID,
    ''' RowNo and Description columns; here the Description header reads Account Level.
    ''' </summary>
    Private Sub cboLevel_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel1.DataCompleteBinding _
      , cboLevel2.DataCompleteBinding _
      , cboLevel3.DataCompleteBinding _
      , cboLevel4.DataCompleteBinding _
      , cboLevel5.DataCompleteBinding _
      , cboLevel6.DataCompleteBinding _
      , cboLevel10.DataCompleteBinding _
      , cboLevel15.DataCompleteBinding
        Dim cboLookUp As FMerge_LookUpDGV = DirectCast(sender, FMerge_LookUpDGV)
        Dim dgvLookUp As DataGridView = cboLookUp.dgvLookUp
        dgvLookUp.Columns("ParameterType").Visible = False
        dgvLookUp.Columns("ParameterID").Visible = False
        dgvLookUp.Columns("RowNo").Visible = False
        dgvLookUp.Columns("Description").HeaderText = "Account Level"
        dgvLookUp.Columns("Description").Width = 105
        dgvLookUp = Nothing
    End Sub
    ''' <summary>
    ''' Uses the same ParameterType, ParameterID and Description layout as the level lookups but
    ''' labels Description as Detail Level. Besides the detail lookups it serves cboLevel7, 9, 11
    ''' and 12 and the section 14 sort and view lookups, so a change here alters all of them.
    ''' </summary>
    Private Sub cboView_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboDetails1.DataCompleteBinding _
       , cboDetails2.DataCompleteBinding _
       , cboDetails3.DataCompleteBinding _
       , cboDetails4.DataCompleteBinding _
       , cboDetails5.DataCompleteBinding _
       , cboDetails6.DataCompleteBinding _
       , cboDetails10.DataCompleteBinding _
       , cboLevel7.DataCompleteBinding _
       , cboLevel11.DataCompleteBinding _
       , cboLevel12.DataCompleteBinding _
       , cboLevel9.DataCompleteBinding _
       , cboSortBy14.DataCompleteBinding _
       , cboView14.DataCompleteBinding
        Dim cboLookUp As FMerge_LookUpDGV = DirectCast(sender, FMerge_LookUpDGV)
        Dim dgvLookUp As DataGridView = cboLookUp.dgvLookUp
        dgvLookUp.Columns("ParameterType").Visible = False
        dgvLookUp.Columns("ParameterID").Visible = False
        dgvLookUp.Columns("RowNo").Visible = False
        dgvLookUp.Columns("Description").HeaderText = "Detail Level"
        dgvLookUp.Columns("Description").Width = 105
        dgvLookUp = Nothing
    End Sub
    ''' <summary>
    ''' Each period handler passes its own control rather than sender, so the shared routine below
    ''' reads that control's ReturnValue and grid; cboPeriod9 and cboToPeriod13 go through it too.
    ''' </summary>
    Private Sub cboFromPeriod1_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod1.DataCompleteBinding
        cboFromPeriodDataCompleteBinding(cboFromPeriod1)
    End Sub
    Private Sub cboFromPeriod2_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod2.DataCompleteBinding
        cboFromPeriodDataCompleteBinding(cboFromPeriod2)
    End Sub

    Private Sub cboFromPeriod3_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod3.DataCompleteBinding
        cboFromPeriodDataCompleteBinding(cboFromPeriod3)
    End Sub
    Private Sub cboFromPeriod4_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod4.DataCompleteBinding
        cboFromPeriodDataCompleteBinding(cboFromPeriod4)
    End Sub
    Private Sub cboFromPeriod5_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod5.DataCompleteBinding
        cboFromPeriodDataCompleteBinding(cboFromPeriod5)
    End Sub
    Private Sub cboFromPeriod6_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod6.DataCompleteBinding
        cboFromPeriodDataCompleteBinding(cboFromPeriod6)
    End Sub
    Private Sub cboFromPeriod7_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod7.DataCompleteBinding
        cboFromPeriodDataCompleteBinding(cboFromPeriod7)
    End Sub
    Private Sub cboFromPeriod8_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod8.DataCompleteBinding
        cboFromPeriodDataCompleteBinding(cboFromPeriod8)
    End Sub
    Private Sub cboPeriod9_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod9.DataCompleteBinding
        cboFromPeriodDataCompleteBinding(cboPeriod9)
    End Sub
    Private Sub cboFromPeriod10_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod10.DataCompleteBinding
        cboFromPeriodDataCompleteBinding(cboFromPeriod10)
    End Sub
    Private Sub cboFromPeriod11_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod11.DataCompleteBinding
        cboFromPeriodDataCompleteBinding(cboFromPeriod11)
    End Sub
    Private Sub cboFromPeriod12_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod12.DataCompleteBinding
        cboFromPeriodDataCompleteBinding(cboFromPeriod12)
    End Sub
    Private Sub cboFromPeriod13_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod13.DataCompleteBinding
        cboFromPeriodDataCompleteBinding(cboFromPeriod13)
    End Sub
    Private Sub cboToPeriod13_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToPeriod13.DataCompleteBinding
        cboFromPeriodDataCompleteBinding(cboToPeriod13)
    End Sub
    Private Sub cboFromPeriod15_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod15.DataCompleteBinding
        cboFromPeriodDataCompleteBinding(cboFromPeriod15)
    End Sub
    Private Sub cboFromPeriod16_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod16.DataCompleteBinding
        cboFromPeriodDataCompleteBinding(cboFromPeriod16)
    End Sub
    ''' <summary>
    ''' Lays out a period grid according to the column the lookup returns: year, quarter or period.
    ''' Example: with ReturnValue "FiscalPeriod", the period code and RowNo are hidden and
    ''' FiscalPeriod is shown as Financial Period, 105 wide. Any other ReturnValue leaves the grid
    ''' as bound.
    ''' </summary>
    Private Sub cboFromPeriodDataCompleteBinding(ByRef cboFromPeriod As FMerge_LookUp)
        Dim dgvLookUp As DataGridView = cboFromPeriod.frmLookUpDGV.dgvLookUp
        Select Case cboFromPeriod.ReturnValue
            Case "FiscalYear"
                dgvLookUp.Columns("Fin_Period_Code").Visible = False
                dgvLookUp.Columns("Fin_Year_Code").Visible = False
                dgvLookUp.Columns("FiscalYear").HeaderText = "Financial Year"
                dgvLookUp.Columns("FiscalYear").Width = 105
            ' The quarter layout hides only the period code and sets no width, so any other bound
            ' columns stay visible.
            Case "Fin_Quater_Code"
                dgvLookUp.Columns("Fin_Period_Code").Visible = False
                dgvLookUp.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Case "FiscalPeriod"
                dgvLookUp.Columns("Fin_Period_Code").Visible = False
                dgvLookUp.Columns("RowNo").Visible = False
                dgvLookUp.Columns("FiscalPeriod").HeaderText = "Financial Period"
                dgvLookUp.Columns("FiscalPeriod").Width = 105
        End Select
        dgvLookUp = Nothing
    End Sub

    ''' <summary>
    ''' The From and To year lookups of sections 13 and 14 share one layout, which hides the year
    ''' code, start date and row number.
    ''' </summary>
    Private Sub cboFromYear13_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromYear13.DataCompleteBinding
        cboYear_DataCompleteBinding(cboFromYear13)
    End Sub
    Private Sub cboToYear13_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToYear13.DataCompleteBinding
        cboYear_DataCompleteBinding(cboToYear13)
    End Sub
    Private Sub cboFromYear14_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromYear14.DataCompleteBinding
        cboYear_DataCompleteBinding(cboFromYear14)
    End Sub
    Private Sub cboToYear14_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToYear14.DataCompleteBinding
        cboYear_DataCompleteBinding(cboToYear14)
    End Sub
    Private Sub cboYear_DataCompleteBinding(ByRef cboYearLookUp As FMerge_LookUp)
        Dim dgvLookUp As DataGridView = cboYearLookUp.frmLookUpDGV.dgvLookUp
        dgvLookUp.Columns("Fin_Year_Code").Visible = False
        dgvLookUp.Columns("StartDate").Visible = False
        dgvLookUp.Columns("RowNo").Visible = False
        dgvLookUp.Columns("FiscalYear").HeaderText = "Financial Year"
        dgvLookUp.Columns("FiscalYear").Width = 105
        dgvLookUp = Nothing
    End Sub
    ''' <summary>
    ''' Section 13 year changes reset the matching From or To period through
    ''' cboYearTextChangedDetail; section 14 uses the separate routine further below.
    ''' </summary>
    Private Sub cboFromYear13_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFromYear13.TextChanged
        cboYearTextChangedDetail(cboFromYear13, cboFromPeriod13)
    End Sub
    Private Sub cboToYear13_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboToYear13.TextChanged
        cboYearTextChangedDetail(cboToYear13, cboToPeriod13)
    End Sub
    ''' <summary>
    ''' A chosen year enables the period lookup, clears its old value, and then hands both lookups
    ''' to pclsRptPackageFSBatch.gf_IntializeCBOPeriod. Clearing the period first means a period
    ''' picked under the previous year is not left in place. A blank year disables and empties the
    ''' period, so a period is not kept without its year.
    ''' </summary>
    Private Sub cboYearTextChangedDetail(ByRef cboYear As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp)
        Try
            If cboYear.Text.Trim <> "" Then
                cboPeriod.Enabled = True
                cboPeriod.Text = ""
                pclsRptPackageFSBatch.gf_IntializeCBOPeriod(cboYear, cboPeriod)
            Else
                cboPeriod.Enabled = False
                cboPeriod.Text = ""
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Section 14 passes True for the From pair and False for the To pair, so the shared
    ''' initializer is told which end of the range it is filling.
    ''' </summary>
    Private Sub cboFromYear14_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFromYear14.TextChanged
        JrCOAcboYearTextChangedDetail(cboFromYear14, cboFromPeriod14, True)
    End Sub
    Private Sub cboToYear14_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboToYear14.TextChanged
        JrCOAcboYearTextChangedDetail(cboToYear14, cboToPeriod14, False)
    End Sub
    ''' <summary>
    ''' Hands the year and period lookups to
    ''' pclsRptJournalTransaction_BYCOA.gf_InitializePeriodLookUp, together with the form's
    ''' bIsFromLoad flag and the year type and first year code held by pclsRptPackageFSBatch. Unlike
    ''' cboYearTextChangedDetail, it passes any exception to gclsError.gf_ErrorHandler.
    ''' </summary>
    Private Sub JrCOAcboYearTextChangedDetail(ByRef cboYearLookUp As FMerge_LookUp, ByRef cboPeriodLookUp As FMerge_LookUp, ByRef bIsFrom As Boolean)
        Try
            pclsRptJournalTransaction_BYCOA.gf_InitializePeriodLookUp(cboYearLookUp, cboPeriodLookUp, bIsFrom, bIsFromLoad, pclsRptPackageFSBatch.pgTransactionYearType, pclsRptPackageFSBatch.sFirstYearCode)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Fires when focus leaves the detail lookup of sections 1 to 3, and marks the form modified
    ''' even if the value did not change. The branch is chosen by control Name, so renaming a
    ''' control in the designer leaves its branch unreached even though Handles still fires.
    ''' </summary>
    Private Sub cboSOFPDetails_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboDetails1.Validating _
       , cboDetails2.Validating _
       , cboDetails3.Validating

        objError.Clear()

        mblnDirty = Modified.Yes 'SRS - 12

        Dim cboLookup As FMerge_LookUp = DirectCast(sender, FMerge_LookUp)

        If cboLookup.Name = "cboDetails1" Then
            ' Only ParameterID 4 allows comparison, quarterly and yearly analysis. Any other
            ' detail level checks the year-to-date radio and disables the three analysis radios
            ' for that section.
            If cboLookup.Text("ParameterID") = 4 Then
                rdAnalysisComparison1.Enabled = True
                rdAnalysisQuarterly1.Enabled = True
                rdAnalysisYearly1.Enabled = True
            Else
                rdYearToDate1.Checked = True
                rdAnalysisComparison1.Enabled = False
                rdAnalysisQuarterly1.Enabled = False
                rdAnalysisYearly1.Enabled = False
            End If
        End If

        If cboLookup.Name = "cboDetails2" Then
            If cboLookup.Text("ParameterID") = 4 Then
                rdAnalysisComparison2.Enabled = True
                rdAnalysisQuarterly2.Enabled = True
                rdAnalysisYearly2.Enabled = True
            Else
                rdYearToDate2.Checked = True
                rdAnalysisComparison2.Enabled = False
                rdAnalysisQuarterly2.Enabled = False
                rdAnalysisYearly2.Enabled = False
            End If
        End If

        If cboLookup.Name = "cboDetails3" Then
            If cboLookup.Text("ParameterID") = 4 Then
                rdAnalysisComparison3.Enabled = True
                rdAnalysisQuarterly3.Enabled = True
                rdAnalysisYearly3.Enabled = True
            Else
                rdYearToDate3.Checked = True
                rdAnalysisComparison3.Enabled = False
                rdAnalysisQuarterly3.Enabled = False
                rdAnalysisYearly3.Enabled = False
            End If
        End If

    End Sub
    ''' <summary>
    ''' Same Name-based dispatch for sections 4, 5, 6 and 10, which also have multiple-quarterly and
    ''' YTD comparison radios. Unlike sections 1 to 3, a detail level other than 4 keeps an existing
    ''' year-to-period, year-to-quarter or year-to-date choice, and falls back to year-to-period
    ''' only when none of the three is checked.
    ''' </summary>
    Private Sub cboSOPLDiscDetails_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboDetails4.Validating _
       , cboDetails5.Validating _
       , cboDetails6.Validating _
       , cboDetails10.Validating

        objError.Clear()

        mblnDirty = Modified.Yes 'SRS - 12

        Dim cboLookup As FMerge_LookUp = DirectCast(sender, FMerge_LookUp)

        If cboLookup.Name = "cboDetails4" Then
            If cboLookup.Text("ParameterID") = 4 Then
                rdAnalysisComparison4.Enabled = True
                rdAnalysisQuarterly4.Enabled = True
                rdAnalysisYearly4.Enabled = True
                rdMultipleQuarterly4.Enabled = True
                rdAnalysisComparisonYTD4.Enabled = True
            Else
                ' Example: with rdAnalysisQuarterly4 selected and a detail level other than 4
                ' chosen, none of the three is checked, so rdYearToPeriod4 becomes checked; had
                ' rdYearToQuarter4 already been checked, it would stay. And evaluates all three
                ' tests, which only read Checked.
                If rdYearToPeriod4.Checked = False And rdYearToQuarter4.Checked = False And rdYearToDate4.Checked = False Then
                    rdYearToPeriod4.Checked = True
                End If
                rdAnalysisComparison4.Enabled = False
                rdAnalysisQuarterly4.Enabled = False
                rdAnalysisYearly4.Enabled = False
                rdMultipleQuarterly4.Enabled = False
                rdAnalysisComparisonYTD4.Enabled = False
            End If
        End If

        If cboLookup.Name = "cboDetails5" Then
            If cboLookup.Text("ParameterID") = 4 Then
                rdAnalysisComparison5.Enabled = True
                rdAnalysisQuarterly5.Enabled = True
                rdAnalysisYearly5.Enabled = True
                rdMultipleQuarterly5.Enabled = True
                rdAnalysisComparisonYTD5.Enabled = True
            Else
                If rdYearToPeriod5.Checked = False And rdYearToQuarter5.Checked = False And rdYearToDate5.Checked = False Then
                    rdYearToPeriod5.Checked = True
                End If
                rdAnalysisComparison5.Enabled = False
                rdAnalysisQuarterly5.Enabled = False
                rdAnalysisYearly5.Enabled = False
                rdMultipleQuarterly5.Enabled = False
                rdAnalysisComparisonYTD5.Enabled = False
            End If
        End If

        If cboLookup.Name = "cboDetails6" Then
            If cboLookup.Text("ParameterID") = 4 Then
                rdAnalysisComparison6.Enabled = True
                rdAnalysisQuarterly6.Enabled = True
                rdAnalysisYearly6.Enabled = True
                rdMultipleQuarterly6.Enabled = True
                rdAnalysisComparisonYTD6.Enabled = True
            Else
                If rdYearToPeriod6.Checked = False And rdYearToQuarter6.Checked = False And rdYearToDate6.Checked = False Then
                    rdYearToPeriod6.Checked = True
                End If
                rdAnalysisComparison6.Enabled = False
                rdAnalysisQuarterly6.Enabled = False
                rdAnalysisYearly6.Enabled = False
                rdMultipleQuarterly6.Enabled = False
                rdAnalysisComparisonYTD6.Enabled = False
            End If
        End If

        If cboLookup.Name = "cboDetails10" Then
            If cboLookup.Text("ParameterID") = 4 Then
                rdAnalysisComparison10.Enabled = True
                rdAnalysisQuarterly10.Enabled = True
                rdAnalysisYearly10.Enabled = True
                rdMultipleQuarterly10.Enabled = True
                rdAnalysisComparisonYTD10.Enabled = True
            Else
                If rdYearToPeriod10.Checked = False And rdYearToQuarter10.Checked = False And rdYearToDate10.Checked = False Then
                    rdYearToPeriod10.Checked = True
                End If
                rdAnalysisComparison10.Enabled = False
                rdAnalysisQuarterly10.Enabled = False
                rdAnalysisYearly10.Enabled = False
                rdMultipleQuarterly10.Enabled = False
                rdAnalysisComparisonYTD10.Enabled = False
            End If
        End If


    End Sub


#End Region

End Class
