' Runs the load, lookup and delete handling of the intercompany transaction form, with the shared
' business object pclsTrxInterco doing the grid and lookup setup. On load the form checks view
' rights, initializes its grids and lookups, and sets default values. The entity and
' investing-company lookups exclude each other: text in one clears the other and disables it, and
' then the variance-segment lookup is rebuilt from whichever one is filled. Binding-complete
' handlers hide key columns and relabel the description column. The shared flags bIsFormLoad and
' mblnDirty are set around programmatic changes, and mblnDirty is set to Changed on user lookup
' edits.
Imports DrateTix.FMerge_Control
Imports FMergeBusiness.clsData
Imports FMergeReport.RptViewer
Partial Public Class Trx_Interco
    Inherits DrateTix.bsForm

    Public WithEvents chkReclassType As System.Windows.Forms.CheckBox
    Public WithEvents txtRemarks As DrateTix.FMerge_TextBox


#Region "Form / Grid / Misc  Control Events"

    Private Sub Trx_Interco_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' If the user lacks view rights for "InterCoSetup", the form closes before any
        ' initialization runs.
        If gf_ValidateAllowViewForm("InterCoSetup", UserGroupId, False) = False Then
            Me.Close()
            Exit Sub
        End If
        Call pclsTrxInterco.gf_SetMaxlength(Me, "Trx_Interco")

        With pclsTrxInterco
            ' The same initialization call is repeated after a successful delete, so any change to
            ' its arguments must be made in both places.
            Call .gf_IntializeForm(dgvSummary, dgDetailEntry, dgCOA, dgCOAJournal, dgCOASelect, cboEntity, cboInvestingCo, cboAggregate, dgCOAExclude, _
                                   dgEntityExclude, cboAllocateSegment, dgCOALedger)


        End With


        chkSelectAll.Enabled = False
        chkShowAll.Checked = True
        bIsFormLoad = False
        numPercentage.Text = "100.000000000000"
        numTracehold.Text = "0"
        chkLockUnselect.Checked = True
        chkRevenueEntitySegment.Checked = True
        ' The dirty flag is reset last, so the form starts Unchanged after the defaults above are
        ' applied.
        mblnDirty = Modified.Unchanged
    End Sub

    Private Sub Trx_Interco_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The Details tab and the Entity sub-tab are selected in turn while bIsFormLoad is True,
        ' and then the form returns to Summary. The dirty flag is cleared again after these
        ' switches.
        bIsFormLoad = True
        mblnDirty = Modified.Unchanged
        tabInfomation.SelectTab("tabpDetails")

        TabEntityCOASelection.SelectTab("TabpEntity")

        mblnDirty = Modified.Unchanged
        tabInfomation.SelectTab("tabpSummary")
        bIsFormLoad = False
    End Sub


    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvestingCo.DataCompleteBinding
        Call cboGroupDetailDataBinding(cboInvestingCo)
    End Sub

    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvestingCo.TextChanged
        ' The comparison with "" is true for any non-empty text, including spaces only. For
        ' example, " " clears cboEntity, but the trimmed test below treats it as empty, so
        ' cboEntity stays enabled and Select All stays disabled.
        If cboInvestingCo.Text > "" Then
            cboEntity.Text = ""
        End If
        If cboInvestingCo.Text.Trim = "" Then
            cboEntity.Enabled = True
            chkSelectAll.Enabled = False
        Else
            cboEntity.Enabled = False
            chkSelectAll.Enabled = True
        End If
        ' The segment lookup is rebuilt only after the enable state of both lookups is settled.
        Call cboEntityInvestingCo_TextChanged()
        mblnDirty = Modified.Changed
    End Sub

    Private Sub cboInvestingCo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvestingCo.Leave
        ' When focus leaves, the entity lookup is narrowed to the chosen investing company.
        Call pclsTrxInterco.gf_FilterEntity(cboEntity, cboInvestingCo)
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        Call cboEntityDetailDataBinding(cboEntity)
    End Sub

    ''' <summary>
    ''' Hides the code, subgroup and row-number columns and labels the description "Subsidiary". The
    ''' entity, the non-group aggregate and the segment-variance lookups all use this layout.
    ''' </summary>
    Private Sub cboEntityDetailDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Same as the entity layout, except that SubGroup_Code is left as it is and the header reads
    ''' "Group".
    ''' </summary>
    Private Sub cboGroupDetailDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub


    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        If cboEntity.Text > "" Then
            cboInvestingCo.Text = ""
        End If
        If cboEntity.Text.Trim = "" Then
            cboInvestingCo.Enabled = True
            chkSelectAll.Enabled = False
        Else
            cboInvestingCo.Enabled = False
            chkSelectAll.Enabled = True
        End If
        Call cboEntityInvestingCo_TextChanged()
        mblnDirty = Modified.Changed
    End Sub

    ''' <summary>
    ''' First clears and disables the variance lookup. It is then re-enabled and initialized from
    ''' the investing company (flag True) or from the entity (flag False), and preset by
    ''' Fin_Entity_Main_Code. If both boxes held text, the entity branch would run last and its
    ''' setup would stand. Errors go to gclsError and are not raised further.
    ''' </summary>
    Private Sub cboEntityInvestingCo_TextChanged()
        Dim p_unknowErr As Exception

        Try
            With cboSegmentAllocateVariance
                .Text = ""
                .Enabled = False
            End With

            If Not cboInvestingCo.Text.Trim = "" Then
                cboSegmentAllocateVariance.Enabled = True
                Call pclsTrxInterco.gf_InitializeSegmentAllocateVariance(cboSegmentAllocateVariance, cboInvestingCo, True)
                cboSegmentAllocateVariance.ReturnID(cboInvestingCo.Text("Fin_Entity_Main_Code"), "Fin_Entity_Main_Code")
            End If
            If Not cboEntity.Text.Trim = "" Then
                cboSegmentAllocateVariance.Enabled = True
                Call pclsTrxInterco.gf_InitializeSegmentAllocateVariance(cboSegmentAllocateVariance, cboEntity, False)
                cboSegmentAllocateVariance.ReturnID(cboEntity.Text("Fin_Entity_Main_Code"), "Fin_Entity_Main_Code")
            End If

        Catch p_unknowErr
            gclsError.gf_ErrorHandler(p_unknowErr)
        End Try
    End Sub
#End Region

    Private Sub cboAggregate_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboAggregate.DataCompleteBinding
        ' The checkbox picks the layout. When it is checked, the aggregate column header reads
        ' "Group"; otherwise it reads "Subsidiary".
        If chkIsGroup.Checked Then
            Call cboGroupDetailDataBinding(cboAggregate)
        Else

            Call cboEntityDetailDataBinding(cboAggregate)
        End If
    End Sub

    Private Sub cboFilterEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFilterEntity.DataCompleteBinding
        With cboFilterEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Entity"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboFilterEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFilterEntity.TextChanged
        ' Reruns the show-all handler with bIsFormLoad set to True, then sets the flag to False
        ' whatever its value was before.
        bIsFormLoad = True
        chkShowAll_CheckedChanged(sender, e)
        bIsFormLoad = False

    End Sub

    Private Sub cboAllocateSegment_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboAllocateSegment.DataCompleteBinding
        With cboAllocateSegment.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
        End With
    End Sub

    Private Sub cboSegmentAllocateVariance_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSegmentAllocateVariance.DataCompleteBinding
        Call cboEntityDetailDataBinding(cboSegmentAllocateVariance)
    End Sub

    ''' <summary>
    ''' Deleting goes through a security check, a confirmation that must return Yes, and record
    ''' validation. If any step fails, the handler exits and the form is left unchanged.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click

        Dim pclsINterco As FMergeBusiness.clsTrxInterco
        pclsINterco = pclsTrxInterco

        If Not pclsINterco.gf_ValidateUserSecurities(False) Then Exit Sub

        If gf_DeleteInfo(DeleteDirty, False) <> Windows.Forms.DialogResult.Yes Then Exit Sub
        If Not pclsINterco.gf_ValidateDeleteRecord(sInterCoCode) Then Exit Sub

        'call delete record
        If pclsINterco.gf_DeleteRecord(sInterCoCode, True, Me.Name) Then

            ' After a successful delete, the grids are reinitialized, the form is cleared, the
            ' current and copy codes and the delete flag are reset, and the Summary tab is shown.
            ' If the delete fails, the current record stays loaded.
            bIsFormLoad = True
            With pclsINterco
                Call .gf_IntializeForm(dgvSummary, dgDetailEntry, dgCOA, dgCOAJournal, dgCOASelect, cboEntity, cboInvestingCo, cboAggregate, dgCOAExclude, _
                                       dgEntityExclude, cboAllocateSegment, dgCOALedger)
            End With

            ClearForm()
            bIsFormLoad = False
            sInterCoCode = ""
            DeleteDirty = 0
            sInterCoCopyCode = ""
            mblnDirty = Modified.Unchanged
            tabInfomation.SelectTab("tabpSummary")
        End If

        ' Only the local reference is released; the shared pclsTrxInterco stays in use.
        pclsINterco = Nothing

    End Sub

End Class
