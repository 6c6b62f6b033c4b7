' This dialog saves the caller's current SOCIE entry as a template under a code and description
' the user types. The constructor keeps references to the caller's subcategory, group and entity
' lookups and its four grids. These are handed to clsTrxSOCIEEntryTemplate only at save time. Load
' clears the fields, and Shown closes the dialog when the user group may not view it. Edits mark
' the form dirty, and closing a dirty form may route into save-and-close.
Imports System.Data.SqlClient
Imports System.Exception
Imports FMergeBusiness.clsAdaptor
Imports FMergeBusiness.clsData
Imports RalviRel.clsExtended
Imports DrateTix
Imports RalviRel


Partial Public Class Trx_SOCIEEntry_SaveRecurring

    ''' <summary>
    ''' Single helper used for max lengths, security, validation and saving.
    ''' </summary>
    Private pclsTrxSOCIEEntryTemplate As New clsTrxSOCIEEntryTemplate

    ''' <summary>
    ''' Set to Unmodified on load, after a successful save, or after a No answer on close. Any edit
    ''' to the code or description sets it to Modified.
    ''' </summary>
    Private mblnDirty As FMergeBusiness.clsData.Modified
    Private ErrorProvider As New ErrorProvider
    Private cboSubCat As DrateTix.FMerge_LookUp
    Private cboGroup As DrateTix.FMerge_LookUp
    Private cboEntity As DrateTix.FMerge_LookUp

    Private dgvOCITranx As DrateTix.FMerge_DataGridViewEntry
    Private dgvSOCIETranx As DrateTix.FMerge_DataGridViewEntry
    Private dgvPYAdj As DrateTix.FMerge_DataGridViewEntry
    Private dgvTransfer As DrateTix.FMerge_DataGridViewEntry
    Public Sub New(ByRef objcboSubCat As DrateTix.FMerge_LookUp, ByRef objdgvOCITranx As DrateTix.FMerge_DataGridViewEntry, ByRef objdgvSOCIETranx As DrateTix.FMerge_DataGridViewEntry, ByRef objdgvPYAdj As DrateTix.FMerge_DataGridViewEntry, ByRef objcboGroup As DrateTix.FMerge_LookUp, ByRef objcboEntity As DrateTix.FMerge_LookUp, ByRef objdgvTransfer As DrateTix.FMerge_DataGridViewEntry)
        MyBase.New()
        InitializeComponent()
        Me.cboSubCat = objcboSubCat
        Me.dgvOCITranx = objdgvOCITranx
        Me.dgvSOCIETranx = objdgvSOCIETranx
        Me.dgvPYAdj = objdgvPYAdj
        Me.cboGroup = objcboGroup
        Me.cboEntity = objcboEntity
        Me.dgvTransfer = objdgvTransfer

    End Sub

    Private Sub Trx_SOCIEEntry_SaveRecurring_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Field max lengths come from the "Trx_SOCIE_Template_Main" table.
        pclsTrxSOCIEEntryTemplate.gf_SetMaxlength(Me, "Trx_SOCIE_Template_Main", Nothing)
        ClearForm()
        ' Reset after ClearForm, because clearing the text boxes can raise TextChanged, which
        ' marks the form Modified.
        mblnDirty = Modified.Unmodified
        txtCode.Focus()
    End Sub
    Private Sub Trx_SOCIEEntry_SaveRecurring_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' The permission check runs once the form is shown, so a user without access sees it close
        ' straight away.
        If gf_ValidateAllowViewForm("SOCIETrans", UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub

    Private Sub ClearForm()
        txtCode.Text = ""
        txtDescription.Text = ""
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Dim dlgClose As Windows.Forms.DialogResult = gf_CloseForm(Me, mblnDirty)
        ' Yes goes through save-and-close. No only drops the dirty flag. Any other answer leaves
        ' the state as it was.
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            mblnDirty = Modified.Unmodified
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsTrxSOCIEEntryTemplate
            ' Saving needs the security check and then validation to pass. A failure at any step
            ' leaves the dialog open and the dirty flag unchanged.
            If .gf_ValidateUserSecurities("SOCIETrans", True) = True Then
                If .gf_Validate(ErrorProvider, txtCode, txtDescription, "") = True Then
                    ' The form name passed here is the fixed "Trx_SOCIEEntry_Template", not
                    ' Me.Name.
                    If .gf_SaveRecord("", txtCode, txtDescription, cboSubCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, cboGroup, cboEntity, dgvTransfer, "Trx_SOCIEEntry_Template") = True Then
                        mblnDirty = Modified.Unmodified
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub
    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged, txtDescription.TextChanged
        mblnDirty = Modified.Modified
        ' Any edit clears the error marks left by a failed validation.
        ErrorProvider.Clear()
    End Sub

End Class
