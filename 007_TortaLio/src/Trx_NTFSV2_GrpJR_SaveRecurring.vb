' A dialog that saves a group template under a user-entered code and description, together with
' the investing company, remarks and detail grid handed in by the calling form. On load it sets
' field lengths and clears the inputs. Edits mark the form modified. Closing can route into the
' same save path.
Option Explicit On
Imports FMergeBusiness.clsData
Imports DrateTix

Public Class Trx_NTFSV2_GrpJR_SaveRecurring

    'Business Class
    Dim pclsTrxNTFSV2GrpJrTemplate As New clsTrxNTFSV2GrpJrTemplate
    'Variable to store data modified status
    Dim mblnDirty As Modified
    Dim ErrorProvider As New System.Windows.Forms.ErrorProvider

    ''' <summary>
    ''' These controls come from the constructor, so the save reads the caller's current values
    ''' rather than copies.
    ''' </summary>
    Private cboInvestingCo As DrateTix.FMerge_LookUp
    Private dgDetailEntry As DrateTix.FMerge_DataGridViewEntry
    Private txtRemarks As DrateTix.FMerge_TextBox

    Public Sub New(ByRef objcboInvestingCo As DrateTix.FMerge_LookUp, ByRef objdgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef objtxtRemarks As DrateTix.FMerge_TextBox)

        InitializeComponent()
        cboInvestingCo = objcboInvestingCo
        dgDetailEntry = objdgDetailEntry
        txtRemarks = objtxtRemarks
    End Sub

    Private Sub Trx_NTFSV2_GrpJR_SaveRecurring_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            pclsTrxNTFSV2GrpJrTemplate.gf_SetMaxlength(Me, "Trx_NotesV2_GrpJrTemplate_Main", Nothing)
            ClearForm()
            ' Set after ClearForm, because clearing the text boxes can raise DataTextChanged and
            ' mark the form modified.
            mblnDirty = Modified.UnModified
            txtCode.Focus()
            Me.Text = "NTFS Group Data Entry Save Recurring"
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Trx_NTFSV2_GrpJR_SaveRecurring_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' The form closes as soon as it is shown if the user group lacks view rights for
        ' NTFSTrans.
        If Not gf_ValidateAllowViewForm("NTFSTrans", UserGroupId, False) Then Me.Close()
    End Sub

    Private Sub ClearForm()
        Me.txtCode.Text = ""
        Me.txtDescription.Text = ""
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Dim lResult As System.Windows.Forms.DialogResult = gf_CloseForm(Me, mblnDirty)
        ' A Yes answer reuses save-and-close, so the form closes only when every check and the
        ' save succeed. A No answer discards the modified flag.
        If lResult = System.Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf lResult = System.Windows.Forms.DialogResult.No Then
            mblnDirty = Modified.UnModified
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        With pclsTrxNTFSV2GrpJrTemplate

            ' Checks run in order: security, then field validation reported through ErrorProvider,
            ' then the save. Any failure leaves the form open and the modified flag unchanged.
            If .gf_ValidateUserSecurities("NTFSTrans", True) Then
                If .gf_Validate(ErrorProvider, txtCode, txtDescription, "") Then
                    If .gf_SaveRecord("", txtCode, txtDescription, cboInvestingCo, txtRemarks, dgDetailEntry, "Trx_NTFSV2_GrpJrTemplate") Then
                        mblnDirty = Modified.UnModified
                        Me.Close()
                    End If
                End If
            End If

        End With
    End Sub

    ''' <summary>
    ''' Editing either field marks the form modified and clears earlier validation markers.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged, txtDescription.TextChanged
        mblnDirty = Modified.Modified
        ErrorProvider.Clear()
    End Sub

End Class
