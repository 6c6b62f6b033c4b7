' Code-behind for an entity reference maintenance form: a summary grid opens records into a
' details tab, and toolbar buttons save, delete or close. Grids, combo boxes and text boxes go to
' the pclsMEntityReference and pclsEntity helpers, which do the validation and data work. Three
' shared fields hold the editing state: sFinCode is the key of the open record ("" when none is
' loaded), iDeleteDirty is 1 once a record is opened, and mblnDirty tracks unsaved edits. Every
' load, add, save or delete path resets all three together.
Imports ObreRix.FMergeBusiness
Imports ObreRix.FMergeBusiness.clsData

Partial Public Class M_EntityReference
    Inherits DrateTix.bsForm

#Region "      <Controls>"
#End Region

#Region "      <Variable>"

#End Region

#Region "      <Form Events>"

    ''' <summary>
    ''' Passes the form name as the key for the length-limit setup, then fills the summary grid and
    ''' inputs through gf_IntializeForm. It marks the form unmodified after that call and passes
    ''' False to chkLockUnselectVisibility, the same settings the add path uses.
    ''' </summary>
    Private Sub M_EntityReference_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With pclsMEntityReference
            .gf_SetMaxlength(Me, "M_EntityReference", Nothing)
            .gf_IntializeForm(Me.dgvSummary, txtCode, txtShortDescription, dgvRegion, dgvCountry, dgvBusinessType, cboDefaultCustLoc, cboDefaultCustAssets, cboDefaultBusiness, cboCurrency)
        End With
        mblnDirty = FMergeBusiness.clsData.Modified.No
        chkLockUnselectVisibility(False)

    End Sub
    ''' <summary>
    ''' The view check runs on Shown, after Load has already filled the form, and uses the
    ''' "EntityProfile" key rather than the form name. When the check returns False the form closes
    ''' before the user can work with it.
    ''' </summary>
    Private Sub M_EntityReference_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If clsData.gf_ValidateAllowViewForm("EntityProfile", UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Columns are looked up by name in the lookup grid, so a renamed column returns Nothing and
    ''' the next property access throws.
    ''' </summary>
    Private Sub cboCurrency_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboCurrency.DataCompleteBinding
        With cboCurrency.frmLookUpDGV.dgvLookUp
            .Columns("Fin_CurrencyCode").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("CurrencyCode").HeaderText = "Currency Code"
            .Columns("CurrencyCode").Width = 105

        End With
    End Sub
#End Region

#Region "      <Dgv Event>"

    ''' <summary>
    ''' Clears the key and sets the delete flag to 0, so a later save or delete gets an empty key.
    ''' The grids are refilled, the details tab is shown, and the dirty flag is reset last.
    ''' </summary>
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        sFinCode = ""
        iDeleteDirty = 0
        pclsMEntityReference.gf_IntializeForm(dgvSummary, txtCode, txtShortDescription, dgvRegion, dgvCountry, dgvBusinessType, cboDefaultCustLoc, cboDefaultCustAssets, cboDefaultBusiness, cboCurrency)
        ClearForm()
        tabInfomation.SelectTab("tabpDetails")
        mblnDirty = FMergeBusiness.clsData.Modified.No
        chkLockUnselectVisibility(False)

    End Sub

    ''' <summary>
    ''' Returns at once on an empty grid, so CurrentRow is only read when at least one row exists.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub

        'Populate the Header Panel
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        ' This key is what the retrieve, save and delete calls receive until the next add or
        ' reset.
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_EntityReference_Code").Value

        'Goto profile tab
        tabInfomation.SelectTab("tabpDetails")

        'Refresh All Child Form
        TabDetails.SelectTab("TabpSetDefault")
        ' Each child tab is selected in turn so that every page is visited once. TabpEntity is
        ' selected last, so it is the page left showing.
        TabDetails.SelectTab("TabpIndustries")
        TabDetails.SelectTab("TabpCountryAssets")
        TabDetails.SelectTab("TabpCountryLocation")
        TabDetails.SelectTab("TabpEntity")

        'Call Retrieve Information of Details Tab 
        RetrieveFormData(sFinCode)

        'Create Data Table
        CreateDataTable()
        ' The flag values are set after the data calls, so any CellValueChanged raised while the
        ' grids fill does not leave the form marked modified. iDeleteDirty = 1 tells the delete
        ' confirmation that a record is loaded.
        txtCode.Focus()
        iDeleteDirty = 1
        mblnDirty = FMergeBusiness.clsData.Modified.No
        chkLockUnselectVisibility(True)

    End Sub

    ''' <summary>
    ''' The three CellEndEdit handlers work the same way. Each passes its grid, its matching lock
    ''' checkbox, the edited row, the shared bSegmentChanged flag and its own data string. Any
    ''' exception is shown in a message box instead of reaching the grid.
    ''' </summary>
    Private Sub dgvBusinessType_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBusinessType.CellEndEdit
        Try
            pclsEntity.gf_ValidateDgDetailSegment(dgvBusinessType, chkLockUnselectBusi, e.RowIndex, bSegmentChanged, sBusinessData)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvCountry_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCountry.CellEndEdit
        Try
            pclsEntity.gf_ValidateDgDetailSegment(dgvCountry, chkLockUnselectAsLoc, e.RowIndex, bSegmentChanged, sCountryData)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvRegion_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvRegion.CellEndEdit
        Try
            pclsEntity.gf_ValidateDgDetailSegment(dgvRegion, chkLockUnselectLoc, e.RowIndex, bSegmentChanged, sRegionData)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Two handlers are attached to the same three CellValueChanged events, so every cell change in
    ''' any segment grid sets both bSegmentChanged and the form's dirty flag.
    ''' </summary>
    Private Sub dgvSegment_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBusinessType.CellValueChanged, dgvRegion.CellValueChanged, dgvCountry.CellValueChanged
        bSegmentChanged = True
    End Sub

    Private Sub DetailTabDgv_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBusinessType.CellValueChanged, dgvRegion.CellValueChanged, dgvCountry.CellValueChanged
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
    End Sub
#End Region

#Region "      <ToolbarEvent>"

    ''' <summary>
    ''' Saving needs two checks to pass, the security check with True and then the field validation
    ''' that reports through the MDI ErrorProvider. Neither the key nor the form is reset until
    ''' gf_SaveRecord has received sFinCode.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsMEntityReference

            If .gf_ValidateUserSecurities(True) = True Then
                If .gf_Validate(fMdiForm.ErrorProvider, Me.txtCode, Me.txtDescription, Me.txtShortDescription, sFinCode, Me.cboDefaultCustLoc, Me.cboDefaultCustAssets, Me.cboDefaultBusiness, Me.cboCustomerLocation, Me.cboCustomerAssets, Me.cboBusinessSegment, Me.cboCurrency, TabDetails) = True Then

                    'Call Save Function
                    pclsMEntityReference.gf_SaveRecord(sFinCode, IsDBStrNull(txtCode.Text), IsDBStrNull(txtDescription.Text), IsDBStrNull(txtShortDescription.Text), Me.dgvRegion, Me.dgvCountry, Me.dgvBusinessType, Me.cboDefaultCustLoc, Me.cboDefaultCustAssets, Me.cboDefaultBusiness, Me.cboCustomerLocation, Me.cboCustomerAssets, Me.cboBusinessSegment, Me.cboCurrency, Me.rbtnMovementRate, Me.rbtnYTDRate, Me.Name)

                    ' Clear form for new entry.
                    .gf_IntializeForm(dgvSummary, txtCode, txtShortDescription, dgvRegion, dgvCountry, dgvBusinessType, cboDefaultCustLoc, cboDefaultCustAssets, cboDefaultBusiness, cboCurrency)
                    ' The form is cleared three ways, through gf_IntializeForm, the helper's
                    ' gf_ClearForm and the local ClearForm. The key is set back to "" and the
                    ' delete flag to 0 only after this, so the next save is given an empty key.
                    .gf_ClearForm(Me)
                    ClearForm()
                    chkLockUnselectVisibility(False)
                    sFinCode = ""
                    iDeleteDirty = 0
                    txtCode.Focus()
                    mblnDirty = FMergeBusiness.clsData.Modified.No
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Uses the same security, validation and save steps as Save and New. If either check fails,
    ''' nothing is saved and the form stays open with its dirty flag unchanged.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMEntityReference

            If .gf_ValidateUserSecurities(True) = True Then
                If .gf_Validate(fMdiForm.ErrorProvider, Me.txtCode, Me.txtDescription, Me.txtShortDescription, sFinCode, Me.cboDefaultCustLoc, Me.cboDefaultCustAssets, Me.cboDefaultBusiness, Me.cboCustomerLocation, Me.cboCustomerAssets, Me.cboBusinessSegment, Me.cboCurrency, TabDetails) = True Then

                    pclsMEntityReference.gf_SaveRecord(sFinCode, IsDBStrNull(txtCode.Text), IsDBStrNull(txtDescription.Text), IsDBStrNull(txtShortDescription.Text), Me.dgvRegion, Me.dgvCountry, Me.dgvBusinessType, Me.cboDefaultCustLoc, Me.cboDefaultCustAssets, Me.cboDefaultBusiness, Me.cboCustomerLocation, Me.cboCustomerAssets, Me.cboBusinessSegment, Me.cboCurrency, Me.rbtnMovementRate, Me.rbtnYTDRate, Me.Name)

                    ' Close the form
                    mblnDirty = FMergeBusiness.clsData.Modified.No
                    Me.Close()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' The security check gets False here, while both save paths pass True. gf_DeleteInfo receives
    ''' iDeleteDirty, so the confirmation can tell whether a record was loaded: 0 after an add or
    ''' reset, 1 after a double-click.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMEntityReference

            If .gf_ValidateUserSecurities(False) = True Then
                If clsData.gf_DeleteInfo(iDeleteDirty, False) = DialogResult.Yes Then
                    If pclsMEntityReference.gf_ValidateDeleteRecord(sFinCode) = True Then

                        ' The form is reset and the Summary tab shown only when gf_DeleteRecord
                        ' returns True. After a failed delete, the loaded record and its key stay
                        ' in place.
                        If pclsMEntityReference.gf_DeleteRecord(sFinCode, Me.Name) = True Then
                            pclsMEntityReference.gf_IntializeForm(dgvSummary, txtCode, txtShortDescription, dgvRegion, dgvCountry, dgvBusinessType, cboDefaultCustLoc, cboDefaultCustAssets, cboDefaultBusiness, cboCurrency)
                            .gf_ClearForm(Me)
                            sFinCode = ""
                            iDeleteDirty = 0
                            ClearForm()
                            chkLockUnselectVisibility(False)
                            mblnDirty = FMergeBusiness.clsData.Modified.No
                            tabInfomation.SelectTab("tabpSummary")
                        End If
                    End If
                End If
            End If
        End With

    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        iClickTime = 1
        Dim closeResult As DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If closeResult = DialogResult.Yes Then
            ' Yes goes through the full Save and Close path. If security or validation fails
            ' there, the form stays open and the edits are kept.
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf closeResult = DialogResult.No Then
            ' gf_ClearForm and the dirty reset run only when the user chose not to save.
            pclsMEntityReference.gf_ClearForm(Me)
            mblnDirty = FMergeBusiness.clsData.Modified.No
        End If
        iClickTime = 0

    End Sub

#End Region


End Class
