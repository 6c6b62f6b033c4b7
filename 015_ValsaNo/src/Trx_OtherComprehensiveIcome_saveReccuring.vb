' Saves the entries of an other comprehensive income transaction as a reusable template under a
' code and description typed on this form. The constructor keeps references to the calling form's
' controls, so the details grid, entity, investing company, aggregate, shareholding, group flag
' and remarks are read from that form at save time. Loading clears the two fields, resets the
' dirty flag and closes the form if the user group lacks view rights for "OCITrans". The save
' button and the close prompt share one save path, and the dirty flag decides whether closing asks
' first.
Imports FMergeBusiness

Public Class Trx_OtherComprehensiveIcome_saveReccuring
    ''' <summary>
    ''' Handles validation, security checks and persistence of the template for this form.
    ''' </summary>
    Dim pclsOthersComprehensiveIncomeTemp As New clsOtherComprehensiveIcomeTemplate
    Dim pclsJournalEntryAddSgmtTemplate As New clsJournalEntryAddSgmtTemplate
    Dim mblnDirty As clsData.Modified
    Dim cboInvestingCo As DrateTix.FMerge_LookUp
    Dim cboEntity As DrateTix.FMerge_LookUp
    Dim cboAggregate As DrateTix.FMerge_LookUp
    Dim cboPeriod As DrateTix.FMerge_LookUp
    Dim cboPercentageOfShareholding As DrateTix.FMerge_LookUp
    Dim txtAggregate As DrateTix.FMerge_TextBox
    Dim txtRemarks As DrateTix.FMerge_TextBox
    Dim dgvDetails As DrateTix.FMerge_DataGridViewEntry

    Dim chkIsGroup As CheckBox
    Dim cboSegmentType As DrateTix.FMerge_LookUp
    Dim txtCurRate As DrateTix.FMerge_NumberBox
    Dim ErrorProvider As New System.Windows.Forms.ErrorProvider

    ''' <summary>
    ''' Only code and description are edited here; every other value comes from the caller's
    ''' controls stored below.
    ''' </summary>
    Public Sub New(ByRef objcboInvestingCo As DrateTix.FMerge_LookUp, ByRef objcboEntity As DrateTix.FMerge_LookUp, ByRef objtxtAggregate As DrateTix.FMerge_TextBox, ByRef objdgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef objcboPercentageOfShareholding As DrateTix.FMerge_LookUp, ByRef objcboPeriod As DrateTix.FMerge_LookUp, ByRef objChkIsGroup As CheckBox, ByRef objtxtRemarks As DrateTix.FMerge_TextBox)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        cboInvestingCo = objcboInvestingCo
        cboPercentageOfShareholding = objcboPercentageOfShareholding

        cboEntity = objcboEntity
        txtAggregate = objtxtAggregate
        dgvDetails = objdgDetailEntry
        chkIsGroup = objChkIsGroup

        cboPeriod = objcboPeriod
        txtRemarks = objtxtRemarks

    End Sub
    Private Sub Trx_JournalEntry_SaveRecurring_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            pclsOthersComprehensiveIncomeTemp.gf_SetMaxlength(Me, "Trx_OtherIncomeTemplate_Main", Nothing)
            ClearForm()
            ' ClearForm raises TextChanged, which sets the flag to Yes, so it is reset afterwards
            ' or closing an untouched form would prompt.
            mblnDirty = Modified.No
            txtCode.Focus()
            Dim blnAllowView As Boolean
            blnAllowView = clsData.gf_ValidateAllowViewForm("OCITrans", clsData.UserGroupId, False)
            If Not blnAllowView Then
                Me.Close()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ClearForm()
        txtCode.Text = ""
        txtDescription.Text = ""

    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Yes saves, and the form closes only if that save succeeds; No drops the flag; any other
        ' answer leaves it set.
        Dim dlgClose As DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = DialogResult.Yes Then

            tlbBsForm_ToolBarbtnSaveNClose_Click()

        ElseIf dlgClose = DialogResult.No Then
            mblnDirty = Modified.No
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        With pclsOthersComprehensiveIncomeTemp
            ' Security, then field validation, then saving must each return True; a failure at any
            ' step keeps the form open and dirty.
            If .gf_ValidateUserSecurities(True) Then

                If .gf_Validate(ErrorProvider, txtCode, txtDescription, "") = True Then
                    If .gf_SaveRecord("", dgvDetails, cboEntity, cboInvestingCo, txtDescription, txtRemarks, txtCode, txtAggregate, cboPercentageOfShareholding, chkIsGroup, "Trx_OtherComprehensiveIcomeTemplate") = True Then
                        mblnDirty = Modified.No
                        Me.Close()
                    End If
                End If
            End If
        End With

    End Sub

    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged, txtCode.TextChanged

        ' Any edit to code or description marks the form modified and removes earlier validation
        ' marks.
        mblnDirty = Modified.Yes
        ErrorProvider.Clear()

    End Sub

End Class
