' Saves the current audit adjustment entry as a recurring template under a code and description
' typed into this dialog. The constructor keeps the caller's lookups, text boxes and grid, so the
' save reads whatever those controls hold when the user clicks. Load checks view permission, sets
' input lengths and clears the fields. Save and Close checks security and validates before saving.
' Text edits mark the form dirty so Close can prompt about unsaved work.
Imports FMergeBusiness
Imports DrateTix

Public Class Trx_AuditAdjustment_SaveRecurring

    Private pclsAuditAdjustmentTemplate As New clsAuditAdjustmentTemplate
    ''' <summary>
    ''' Set True by any edit to the code or description, and reset on load, after a successful save,
    ''' or when the user declines to save on close.
    ''' </summary>
    Private mblnDirty As clsData.Modified

    Private ErrorProvider As New System.Windows.Forms.ErrorProvider

    Private cboInvestingCo As DrateTix.FMerge_LookUp
    Private cboEntity As DrateTix.FMerge_LookUp
    Private cboAggregate As DrateTix.FMerge_LookUp
    Private txtAggregate As DrateTix.FMerge_TextBox
    Private txtRemarks As DrateTix.FMerge_TextBox
    Private dgDetailEntry As DrateTix.FMerge_DataGridViewEntry
    Private chkIsGroup As CheckBox


    ''' <summary>
    ''' References to the caller's controls are stored rather than their values, so the later save
    ''' sees the data as it stands at save time.
    ''' </summary>
    Public Sub New(ByRef objcboInvestingCo As DrateTix.FMerge_LookUp, _
                   ByRef objcboEntity As DrateTix.FMerge_LookUp, _
                   ByRef objtxtAggregate As DrateTix.FMerge_TextBox, _
                   ByRef objcboAggregate As DrateTix.FMerge_LookUp, _
                   ByRef objChkIsGroup As CheckBox, _
                   ByRef objdgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                   ByRef objtxtRemarks As DrateTix.FMerge_TextBox)

        InitializeComponent()

        cboInvestingCo = objcboInvestingCo
        cboEntity = objcboEntity
        txtAggregate = objtxtAggregate
        cboAggregate = objcboAggregate
        chkIsGroup = objChkIsGroup
        dgDetailEntry = objdgDetailEntry
        txtRemarks = objtxtRemarks

    End Sub

    Private Sub Trx_AuditAdjustment_SaveRecurring_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim blnIsAllowView As Boolean
        Try

            '-------------------------------------------------------------------
            'Check if user is allowed to view this form
            '-------------------------------------------------------------------
            blnIsAllowView = clsData.gf_ValidateAllowViewForm("PreTBAdjJr", clsData.UserGroupId, False)
            ' Without view permission the form closes before any field setup runs.
            If blnIsAllowView = False Then
                Me.Close()
                Exit Sub
            End If
            'Set maximum length for all input controls on the form.
            pclsAuditAdjustmentTemplate.gf_SetMaxlength(Me, "Trx_AuditAdjustment_TemplateMain", Nothing)

            ClearForm()
            ' Reset after ClearForm, because clearing the text boxes raises TextChanged and would
            ' otherwise leave a fresh form marked dirty.
            mblnDirty = (clsData.Modified.modf_False)
            Me.txtCode.Focus()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ClearForm()
        txtCode.Text = ""
        txtDescription.Text = ""
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Dim dlgClose As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        ' Yes goes through the save path, which leaves the form open if any check fails; No clears
        ' the dirty flag.
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            mblnDirty = (clsData.Modified.modf_False)
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        ' Each failed check exits early, so the form stays open and the dirty flag keeps its
        ' value; only a successful save resets the flag and closes.
        Dim blnIsValid As Boolean
        With pclsAuditAdjustmentTemplate
            blnIsValid = .gf_ValidateUserSecurities("PreTBAdjJr", True)
            If blnIsValid = False Then
                Exit Sub
            End If
            If .gf_Validate(ErrorProvider, txtCode, txtDescription, "", "JAA") = False Then
                Exit Sub
            End If

            If .gf_SaveRecord("", cboInvestingCo, cboEntity, txtCode, txtDescription, txtAggregate, dgDetailEntry, txtRemarks, "Trx_AuditAdjustment_Template") = False Then
                Exit Sub
            End If
        End With

        mblnDirty = (clsData.Modified.modf_False)
        Me.Close()

    End Sub

    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged, txtDescription.TextChanged
        mblnDirty = (clsData.Modified.modf_True)
        ' Editing either field removes the error marks left by a failed validation.
        ErrorProvider.Clear()
    End Sub

End Class
