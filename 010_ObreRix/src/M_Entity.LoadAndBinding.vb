' Drives the entity maintenance form's loading, record selection and segment-grid editing. Load
' and the summary grid's Add handler both hand the same lookups and grids to
' pclsEntity.gf_IntializeForm and then call ClearForm. Double-clicking a summary row loads that
' entity instead. Form-level state (sFinEntityMainCode, DeleteDirty, mblnDirty, bSegmentChanged)
' is shared across handlers, and each path resets mblnDirty only after its setup is done. The
' lookup binding handlers only adjust which columns the lookup grids show and how they are
' labelled.
Imports FMergeBusiness
Imports FMergeSecurity.clsSecurity
Imports FmergeWizard.clsWizard

Partial Public Class M_Entity
    Inherits DrateTix.bsForm

#Region " Variables "

#End Region

#Region " Wizard "
    ''' <summary>
    ''' Resetting mblnDirty as the last step means any cell changes raised during initialisation or
    ''' ClearForm, which reach DetailTabDgv_CellValueChanged, do not leave the form marked modified.
    ''' </summary>
    Private Sub M_Entity_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With pclsEntity
            Call .gf_SetMaxlength(Me, "M_Entity_Main", Nothing)
            Call .gf_IntializeForm(dgvSummary, cbogroup, cboEntityType, cboInvestingCompanyName, _
            dgvRegion, dgvCountry, dgvBusinessType, cboDefaultCustLoc, cboDefaultCustAssets, _
            cboDefaultBusiness, txtShortName, txtGroupShortName, cboCurrency, cboAssoSOPF, cboSOPLAsso)
        End With
        ClearForm()
        ' The two association lookups and both group text fields start disabled.
        cboAssoSOPF.Enabled = False
        cboSOPLAsso.Enabled = False
        txtGroupName.Enabled = False
        txtGroupShortName.Enabled = False

        'Set lock unselect visibility = false
        chkLockUnselectVisibility(False)
        mblnDirty = clsData.Modified.NotModifiy
    End Sub

    Private Sub M_Entity_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The view permission is checked on Shown rather than Load, so a user group without access
        ' to "EntityProfile" sees the form close immediately after it appears.
        If Not clsData.gf_ValidateAllowViewForm("EntityProfile", clsData.UserGroupId, False) Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Each lookup binding handler hides the key column and RowNo, then renames the remaining
    ''' description column and fixes its width at 105.
    ''' </summary>
    Private Sub cbogroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cbogroup.DataCompleteBinding
        With cbogroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Immediate Holding Company"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboInvestingCompanyName_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvestingCompanyName.DataCompleteBinding
        With cboInvestingCompanyName.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Investing Company"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboEntityType_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntityType.DataCompleteBinding
        With cboEntityType.frmLookUpDGV.dgvLookUp
            .Columns("EntityTypeCode").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Type"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboCurrency_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboCurrency.DataCompleteBinding
        With cboCurrency.frmLookUpDGV.dgvLookUp
            .Columns("Fin_CurrencyCode").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("CurrencyCode").HeaderText = "Currency Code"
            .Columns("CurrencyCode").Width = 105
        End With
    End Sub

#End Region

    ''' <summary>
    ''' One handler serves both association lookups; sender is cast to DrateTix.FMerge_LookUpDGV, so
    ''' it must stay attached only to controls of that type.
    ''' </summary>
    Private Sub cboAssoSegmentItem_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSOPLAsso.DataCompleteBinding, cboAssoSOPF.DataCompleteBinding
        Dim cboTemp As DrateTix.FMerge_LookUpDGV = CType(sender, DrateTix.FMerge_LookUpDGV)
        With cboTemp.dgvLookUp
            .Columns("ParameterID").Visible = False
        End With
    End Sub

#Region " DataGridView "
    ''' <summary>
    ''' An empty sFinEntityMainCode and DeleteDirty of 0 mark that no existing entity is loaded,
    ''' unlike the value 1 set after a double-click load.
    ''' </summary>
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        sFinEntityMainCode = ""
        DeleteDirty = 0
        With pclsEntity
            Call .gf_IntializeForm(dgvSummary, cbogroup, cboEntityType, cboInvestingCompanyName, dgvRegion, _
                        dgvCountry, dgvBusinessType, cboDefaultCustLoc, cboDefaultCustAssets, cboDefaultBusiness, _
                        txtShortName, txtGroupShortName, cboCurrency, cboAssoSOPF, cboSOPLAsso)
        End With
        ClearForm()
        ' The default currency is applied after ClearForm so the clear does not wipe it.
        pclsEntity.DefaultCurrency(cboCurrency)
        tabInfomation.SelectTab("tabpDetails")

        mblnDirty = clsData.Modified.NotModifiy

        'Set lock unselect visibility
        chkLockUnselectVisibility(False)

    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' Exiting on an empty grid guards the CurrentRow reads below.
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        ' Cell 0 of the current row is taken as the entity code. IsGroup goes through CBool, which
        ' throws if the stored text is not a boolean value.
        sFinEntityMainCode = clsExtended.IsDBStrNull(dgvSummary.dgvData.CurrentRow.Cells(0).Value)

        sIsGroup = CBool(clsExtended.IsDBStrNull(dgvSummary.dgvData.CurrentRow.Cells("IsGroup").Value))
        ' BpnlBg is brought to the front while the record loads and sent back once loading
        ' finishes.
        BpnlBg.Visible = True
        BpnlBg.BringToFront()
        tabInfomation.SelectTab("tabpDetails")
        ' Selecting each detail tab in turn leaves TabpEntity as the active page before the data
        ' is retrieved.
        TabDetails.SelectTab("TabpSetDefault")
        TabDetails.SelectTab("TabpIndustries")
        TabDetails.SelectTab("TabpCountryAssets")
        TabDetails.SelectTab("TabpCountryLocation")
        TabDetails.SelectTab("TabpEntity")

        RetrieveFormData(sFinEntityMainCode)

        ' CreateDataTable runs only after RetrieveFormData has filled the form for the selected
        ' code.
        CreateDataTable()

        BpnlBg.Visible = False
        BpnlBg.SendToBack()
        txtEntityID.Focus()

        ' The handler is called with Nothing for both arguments, so it must not rely on sender or
        ' e; it reapplies group-dependent state for the loaded record.
        chkIsGroup_CheckedChanged(Nothing, Nothing)
        ' mblnDirty is reset after loading so that filling the form does not count as a user edit.
        DeleteDirty = 1
        mblnDirty = clsData.Modified.NotModifiy

        'Set lock unselect visibility
        chkLockUnselectVisibility(True)
    End Sub

#End Region

#Region " Blanket "
    ''' <summary>
    ''' Each CellEndEdit passes its grid, its lock-unselect checkbox, the edited row index, the
    ''' shared bSegmentChanged flag and that grid's data string to the same validator. Any exception
    ''' is shown in a message box rather than passed on.
    ''' </summary>
    Private Sub dgvBusinessType_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBusinessType.CellEndEdit
        Try
            With pclsEntity
                Call .gf_ValidateDgDetailSegment(dgvBusinessType, chkLockUnselectBusi, e.RowIndex, bSegmentChanged, sBusinessData)
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvCountry_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCountry.CellEndEdit
        Try
            With pclsEntity
                Call .gf_ValidateDgDetailSegment(dgvCountry, chkLockUnselectAsLoc, e.RowIndex, bSegmentChanged, sCountryData)
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvRegion_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvRegion.CellEndEdit
        Try
            With pclsEntity
                Call .gf_ValidateDgDetailSegment(dgvRegion, chkLockUnselectLoc, e.RowIndex, bSegmentChanged, sRegionData)
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The validator reads bSegmentChanged, which any value change in the three segment grids sets.
    ''' </summary>
    Private Sub dgvSegment_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBusinessType.CellValueChanged, dgvCountry.CellValueChanged, dgvRegion.CellValueChanged
        bSegmentChanged = True
    End Sub
#End Region

    ''' <summary>
    ''' A second handler on the same three events runs on each change and marks the whole form
    ''' modified.
    ''' </summary>
    Private Sub DetailTabDgv_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBusinessType.CellValueChanged, dgvCountry.CellValueChanged, dgvRegion.CellValueChanged
        mblnDirty = clsData.Modified.Modified
    End Sub

End Class
