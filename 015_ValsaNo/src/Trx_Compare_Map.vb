' A dialog for adding one entry to a mapping table that the caller owns. The caller passes in that
' table, its grid and a second table, and all three go to the business class. On load, two lookups
' are filled and the inputs are reset. On show, the form closes if the user group may not view it.
' Saving validates the entry, then passes the caller's table and grid to the save routine, sets
' the public flag and hides the form.
Imports FMergeBusiness

Public Class Trx_Compare_Map

#Region "Properties Define"

    Private pclsTrxCompareMap As New clsTrxCompareMap
    Private pclsTrxCompareTool As New clsTrxCompareTool

    Private dtblMapping As DataTable
    Private dtblTB As DataTable
    Private dgvMapping As DrateTix.FMerge_DataGridViewEntry

    Private ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' mblnDirty tracks unsaved edits for the close prompt. blnDirty is public: it is True only
    ''' after a successful save and False after a plain close, so the caller can read it once the
    ''' form is hidden.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    Public blnDirty As Boolean = False

#End Region

#Region "Constructor"
    Public Sub New(ByRef objMappingTable As DataTable, ByRef objMappingDGV As DrateTix.FMerge_DataGridViewEntry, ByRef objTBTable As DataTable)

        MyBase.New()
        'This call is required by the windows form Designer
        'InitializeComponents() method is required for each windows form
        InitializeComponent()
        Me.dtblMapping = objMappingTable
        Me.dgvMapping = objMappingDGV
        Me.dtblTB = objTBTable
    End Sub

    Private Sub Trx_Compare_Map_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        pclsTrxCompareMap.gf_IntializeForm(dtblTB, dtblMapping, Me.cboTBCode)
        pclsTrxCompareTool.gf_IntializecboAccount(Me.cboLevel4)

        clearData()

        ' This comes after clearData because resetting cboTBCode's index can raise
        ' SelectedValueChanged, which marks the form modified.
        mblnDirty = clsData.Modified.NO
    End Sub

    Private Sub Trx_Compare_Map_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The check runs on Shown rather than Load, so the form is built and then closed when
        ' access is denied.
        If clsData.gf_ValidateAllowViewForm("CompareModuleTranx", clsData.UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub
#End Region

#Region "Events"

    Private Sub cboLevel4_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel4.DataCompleteBinding

        With Me.cboLevel4.frmLookUpDGV.dgvLookUp

            .Columns("Fin_COA_Code").Visible = False

            .Columns("COA_Code").HeaderText = "Code"

        End With


    End Sub

    Private Sub cboTBCode_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTBCode.SelectedValueChanged
        mblnDirty = clsData.Modified.YES
        Me.ErrorProvider.Clear()

        'update txtcode
        Me.txtCode.Text = clsExtended.IsDBStrNull(Me.cboTBCode.SelectedValue)

    End Sub

    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLevel4.TextChanged
        mblnDirty = clsData.Modified.YES
        ErrorProvider.Clear()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        'Toolbar event

        If clsData.gf_CloseForm(mblnDirty) = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
            Exit Sub
        End If

        ' Any other answer throws away the edits and reports no save to the caller.
        mblnDirty = clsData.Modified.NO
        blnDirty = False
        Me.Hide()

    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        'Toolbar event 

        With pclsTrxCompareMap
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(ErrorProvider, Me.txtCode, Me.cboTBCode, dtblMapping) = True Then
                    .gf_SaveRecord(dtblMapping, Me.txtCode, Me.cboTBCode, Me.cboLevel4, dgvMapping)
                    'mark the form is dirty
                    blnDirty = True
                    Me.Hide()
                End If
            End If
        End With
    End Sub

#End Region

#Region "Subs/Function"

    Private Sub clearData()

        Me.txtCode.Text = ""
        ' Index 0 needs the lookup to already hold items from the Load initialisation.
        Me.cboTBCode.SelectedIndex = 0
        Me.cboLevel4.Text = ""
    End Sub

#End Region

End Class
