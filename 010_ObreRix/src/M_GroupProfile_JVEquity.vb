' Edits a joint-venture equity group profile by choosing three chart-of-accounts lookups:
' investment, profit-and-loss and tax. These are saved through clsGroupProfileJVEquity. On load
' the business class sets field limits and receives the group name box and the three lookups to
' initialise. Any lookup text change clears shown errors and marks the form dirty. Saving checks
' save rights, validates into the MDI form's error provider, saves, resets the flag and closes.
' Closing sends a Yes answer from clsData.gf_CloseForm down the save path.
Imports FMergeBusiness
Imports FMergeBusiness.clsGroupProfileJVEquity
Imports DrateTix
Imports DrateTix.FMerge_Toolbar.intButtonClicked
Public Class M_GroupProfile_JVEquity
    Inherits bsFormSingle

    Dim pclsGroupProfileJVEquity As New clsGroupProfileJVEquity
    ''' <summary>
    ''' Dirty flag: set No after load and after a successful save, Yes on any lookup text change,
    ''' and passed to gf_CloseForm.
    ''' </summary>
    Dim mblnDirty As clsData.Modified
    ''' <summary>
    ''' A separate mdiMain instance owned by this form, used only for its ErrorProvider and disposed
    ''' with this form.
    ''' </summary>
    Dim fMdiForm As New mdiMain

#Region "Event"

    Private Sub M_GroupProfile_JVEquity_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

#Region " Form Event"
    Private Sub M_GroupProfile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With pclsGroupProfileJVEquity
            .gf_SetMaxlength(Me, "M_GroupProfile_JVEquity")
            .gf_IntializeForm(txtGroupName, cboInvestmentJVEquity, cboPnlJvEquity, cboTaxJVEquity)
        End With

        cboInvestmentJVEquity.Focus()
        ' Reset after initialisation, so text changes raised while the lookups are being set up do
        ' not leave the form marked modified.
        mblnDirty = clsData.Modified.No
    End Sub

    Private Sub M_GroupProfile_JVEquity_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The view right is checked only once the form is shown, so an unauthorised user sees it
        ' briefly before it closes.
        If clsData.gf_ValidateAllowViewForm("GrpJVProfile", clsData.UserGroupId) = False Then
            Me.Close()
        End If
    End Sub

#End Region

#Region "cboLookup Event"
    Private Sub cboInvestmentJVEquity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvestmentJVEquity.DataCompleteBinding
        cboCOACode_DateCompleteBinding(cboInvestmentJVEquity)
    End Sub

    Private Sub cboPnlJvEquity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPnlJvEquity.DataCompleteBinding
        cboCOACode_DateCompleteBinding(cboPnlJvEquity)
    End Sub

    Private Sub cboTaxJVEquity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTaxJVEquity.DataCompleteBinding
        cboCOACode_DateCompleteBinding(cboTaxJVEquity)
    End Sub

    ''' <summary>
    ''' Shared by all three lookups, whose grids carry the same columns: it hides the code and
    ''' row-number columns and shows COA_Code under a readable header.
    ''' </summary>
    Private Sub cboCOACode_DateCompleteBinding(ByVal cboLookUp As FMerge_LookUp)
        With cboLookUp.frmLookUpDGV.dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Accounts Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub

    Private Sub cboCOACode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPnlJvEquity.TextChanged, cboTaxJVEquity.TextChanged, cboInvestmentJVEquity.TextChanged
        fMdiForm.ErrorProvider.Clear()
        mblnDirty = clsData.Modified.Yes
    End Sub

#End Region

#Region "Toolbar Event"
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        If clsData.gf_ValidateAllowSaveForm("GrpJVProfile", clsData.UserGroupId) = False Then
            Exit Sub
        End If

        With pclsGroupProfileJVEquity
            ' The form closes only when both validation and saving succeed; otherwise it stays
            ' open and still dirty.
            If .gf_Validate(fMdiForm.ErrorProvider, cboInvestmentJVEquity, cboPnlJvEquity, cboTaxJVEquity) Then
                If .gf_SaveRecord(cboInvestmentJVEquity, cboPnlJvEquity, cboTaxJVEquity, Me.Name) Then
                    mblnDirty = clsData.Modified.No
                    Me.Close()
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Select Case clsData.gf_CloseForm(Me, mblnDirty)
            Case Windows.Forms.DialogResult.Yes
                ' A Yes goes through the full save path, so a missing right or a failed validation
                ' leaves the form open.
                tlbBsForm_ToolBarbtnSaveNClose_Click()


            Case Else
                Me.Close()
                mblnDirty = clsData.Modified.No
        End Select
    End Sub
#End Region

#End Region


End Class
