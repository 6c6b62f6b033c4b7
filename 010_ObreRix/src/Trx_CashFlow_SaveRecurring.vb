''' <summary>
''' Lets the user save the cash-flow entry currently held in the caller's lookups and grids as a
''' reusable template under a code and description. The constructor keeps references to those caller
''' controls, and save passes them, with the two text boxes, to the template business object. Edits
''' to the code or description set a dirty flag, which the close button uses to offer saving first.
''' A user without view permission for "CashFlowTrans" has the form closed as soon as it appears.
''' </summary>
Public Class Trx_CashFlow_SaveRecurring
    Inherits bsFormSingle

    Private pclsCashFlowTemplate As New FMergeBusiness.clsCashFlowTemplate
    Private mblnDirty As FMergeBusiness.clsData.Modified
    Private fMdiForm As New mdiMain()
    Private cboSubCat As DrateTix.FMerge_LookUp
    Private cboGroup As DrateTix.FMerge_LookUp
    Private cboEntity As DrateTix.FMerge_LookUp
    Private cboTransactionDesc As DrateTix.FMerge_LookUp
    Private dgvCashFlowMovement As DrateTix.FMerge_DataGridViewEntry
    Private dgvTransferInOut As DrateTix.FMerge_DataGridViewEntry
    Private dgvNonCashIncome As DrateTix.FMerge_DataGridViewEntry
    Private dgvMIAcqDisp As DrateTix.FMerge_DataGridViewEntry

    ''' <summary>
    ''' Only references are kept here; the controls are read when saving, so they must still be
    ''' alive then.
    ''' </summary>
    Public Sub New(ByRef objcboSubCat As DrateTix.FMerge_LookUp, _
                   ByRef objdgvCashFlowMovement As DrateTix.FMerge_DataGridViewEntry, _
                   ByRef objdgvTransferInOut As DrateTix.FMerge_DataGridViewEntry, _
                   ByRef objdgvNonCashIncome As DrateTix.FMerge_DataGridViewEntry, _
                   ByRef objcboTransactionDesc As DrateTix.FMerge_LookUp, _
                   ByRef objcboGroup As DrateTix.FMerge_LookUp, _
                   ByRef objcboEntity As DrateTix.FMerge_LookUp, _
                   ByRef objdgvMIAcqDisp As DrateTix.FMerge_DataGridViewEntry)
        MyBase.New()

        Me.InitializeComponent()
        Me.cboSubCat = objcboSubCat
        Me.dgvCashFlowMovement = objdgvCashFlowMovement
        Me.dgvTransferInOut = objdgvTransferInOut
        Me.dgvNonCashIncome = objdgvNonCashIncome
        Me.cboTransactionDesc = objcboTransactionDesc
        Me.cboGroup = objcboGroup
        Me.cboEntity = objcboEntity
        Me.dgvMIAcqDisp = objdgvMIAcqDisp
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Max lengths come from the "Trx_CashFlow_TemplateMain" definition. ClearForm can raise
    ''' TextChanged, which sets the flag to Yes, so the flag is reset afterwards.
    ''' </summary>
    Private Sub Trx_CashFlow_SaveRecurring_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        With Me.pclsCashFlowTemplate
            .gf_SetMaxlength(Me, "Trx_CashFlow_TemplateMain", Nothing)
        End With
        Call ClearForm()
        mblnDirty = FMergeBusiness.clsData.Modified.No
        txtCode.Focus()
    End Sub

    ''' <summary>
    ''' The check runs on Shown, not Load, so a denied user sees the form briefly before it closes.
    ''' </summary>
    Private Sub Trx_CashFlow_SaveRecurring_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If FMergeBusiness.clsData.gf_ValidateAllowViewForm("CashFlowTrans", FMergeBusiness.clsData.UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub

    Private Sub Trx_CashFlow_SaveRecurring_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' This mdiMain instance is created by the form and used only for its ErrorProvider, so it
        ' is released with the form.
        fMdiForm.Dispose()
    End Sub

    Private Sub ClearForm()
        txtCode.Text = ""
        txtDescription.Text = ""
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' On Yes, a failed save leaves the form open and the flag at Yes; any other answer leaves
        ' the flag unchanged.
        Dim closeResult As Windows.Forms.DialogResult = FMergeBusiness.clsData.gf_CloseForm(Me, mblnDirty)
        If closeResult = Windows.Forms.DialogResult.Yes Then
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf closeResult = Windows.Forms.DialogResult.No Then
            ' The flag is cleared only when the user chose to discard the changes.
            mblnDirty = FMergeBusiness.clsData.Modified.No
        End If
    End Sub

    ''' <summary>
    ''' Security, then validation, then save: the flag is cleared and the form closed only when all
    ''' three succeed.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsCashFlowTemplate
            If .gf_ValidateUserSecurities("CashFlowTrans", True) Then
                If .gf_Validate(fMdiForm.ErrorProvider, txtCode, txtDescription, "") Then
                    If .gf_SaveRecord("", txtCode, txtDescription, cboSubCat, dgvCashFlowMovement _
                                        , dgvTransferInOut, dgvNonCashIncome, cboTransactionDesc, cboGroup, cboEntity, dgvMIAcqDisp _
                                        , "Trx_CashFlow_Template") Then

                        mblnDirty = FMergeBusiness.clsData.Modified.No
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Any edit marks the form modified and removes errors left by a previous failed validation.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged, txtDescription.TextChanged
        Me.mblnDirty = FMergeBusiness.clsData.Modified.Yes
        fMdiForm.ErrorProvider.Clear()
    End Sub
End Class
