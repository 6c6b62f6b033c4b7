' Saves the journal entry currently on a calling form as a named recurring template, using only a
' code and a description typed here. The constructor keeps references to that form's controls, and
' the save handler reads them through a template business object. Whether a segment-type lookup
' was passed picks the mode: plain journal entry templates, or additional segmentation templates
' with their own screen name, class and table. On show, view rights are checked and the form
' closes if they are denied. Typing marks the form dirty, and that flag decides whether closing
' prompts to save.
Imports FMergeBusiness.clsData

Public Class Trx_JournalEntry_SaveRecurring

    ''' <summary>
    ''' Only one of these two template objects is used per instance: the journal one when
    ''' cboSegmentType is Nothing, otherwise the segmentation one.
    ''' </summary>
    Dim pclsJournalTemplate As New FMergeBusiness.clsJournalEntryTemplate
    Dim pclsJournalEntryAddSgmtTemplate As New FMergeBusiness.clsJournalEntryAddSgmtTemplate
    Dim mblnDirty As FMergeBusiness.clsData.Modified
    ''' <summary>
    ''' A new mdiMain created by this form, used only for its ErrorProvider during validation and
    ''' disposed along with this form.
    ''' </summary>
    Dim fMdiForm As New mdiMain
    Dim cboInvestingCo As DrateTix.FMerge_LookUp
    Dim cboEntity As DrateTix.FMerge_LookUp
    Dim cboAggregate As DrateTix.FMerge_LookUp
    Dim cboSegmentType As DrateTix.FMerge_LookUp
    Dim chkIncludeSegment As CheckBox
    Dim txtAggregate As DrateTix.FMerge_TextBox
    Dim txtRemarks As DrateTix.FMerge_TextBox
    Dim dgDetailEntry As DrateTix.FMerge_DataGridViewEntry
    Dim chkIsGroup As CheckBox
    Dim chkSegment As CheckBox
    Dim chkReminder As CheckBox
    Dim chkAutoReversal1 As CheckBox
    Dim chkAutoReversal2 As CheckBox

    ''' <summary>
    ''' The fields hold the same control objects as the calling form, so the save reads their values
    ''' at the moment Save is pressed. Leaving objcboSegmentType as Nothing selects journal entry
    ''' mode throughout the form.
    ''' </summary>
    Public Sub New(ByRef objcboInvestingCo As DrateTix.FMerge_LookUp, _
                   ByRef objcboEntity As DrateTix.FMerge_LookUp, _
                   ByRef objchkIncludeSegment As CheckBox, _
                   ByRef objtxtAggregate As DrateTix.FMerge_TextBox, _
                   ByRef objdgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                   ByRef objcboAggregate As DrateTix.FMerge_LookUp, _
                   ByRef objChkIsGroup As CheckBox, _
                   ByRef objtxtRemarks As DrateTix.FMerge_TextBox, _
                   ByRef objchkSegment As CheckBox, _
                   ByRef objchkReminder As CheckBox, _
                   ByRef objchkAutoReversal1 As CheckBox, _
                   ByRef objchkAutoReversal2 As CheckBox, _
                   Optional ByRef objcboSegmentType As DrateTix.FMerge_LookUp = Nothing)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        cboInvestingCo = objcboInvestingCo
        cboEntity = objcboEntity
        chkIncludeSegment = objchkIncludeSegment
        txtAggregate = objtxtAggregate
        dgDetailEntry = objdgDetailEntry
        cboAggregate = objcboAggregate
        chkIsGroup = objChkIsGroup
        txtRemarks = objtxtRemarks
        chkSegment = objchkSegment
        chkReminder = objchkReminder
        chkAutoReversal1 = objchkAutoReversal1
        chkAutoReversal2 = objchkAutoReversal2
        cboSegmentType = objcboSegmentType

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Any exception during setup is swallowed, so the form still opens.
    ''' </summary>
    Private Sub Trx_JournalEntry_SaveRecurring_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            'set max length
            pclsJournalTemplate.gf_SetMaxlength(Me, "Trx_Journal_Template_Main", Nothing)
            ClearForm()
            ' ClearForm can raise DataTextChanged, which sets the flag to Yes, so the reset comes
            ' after it to avoid an unsaved-changes prompt for a form the user never edited.
            mblnDirty = (0)
            txtCode.Focus()

            If cboSegmentType Is Nothing Then
                Me.Text = "Journal Entry Save Recurring"
            Else
                Me.Text = "Additional Segmentation Adjustment Save Recurring"
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Trx_JournalEntry_SaveRecurring_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim blnAllow As Boolean
        Dim strScreenName As String = ""
        Dim strGroupCode As String
        Dim blnIsFromMainMenu As Boolean

        ' The same Nothing test as the title picks which screen's view rights apply.
        If cboSegmentType Is Nothing Then
            strScreenName = "JournalEntry"
        Else
            strScreenName = "SegmentTrans"
        End If

        ' The group code goes in through a local and is written back afterwards, so any change the
        ' check makes to it is kept in UserGroupId.
        strGroupCode = UserGroupId
        blnIsFromMainMenu = False
        blnAllow = gf_ValidateAllowViewForm(strScreenName, strGroupCode, blnIsFromMainMenu)
        UserGroupId = strGroupCode

        ' Closing in Shown rather than Load lets the form finish opening before a denied user is
        ' sent away.
        If blnAllow = False Then
            Me.Close()
        End If
    End Sub

    Private Sub Trx_JournalEntry_SaveRecurring_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

#Region "Privatecub"


    Private Sub ClearForm()
        txtCode.Text = ""
        txtDescription.Text = ""
    End Sub

#End Region


#Region "Toolbar"

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' A Yes answer saves and closes; if the save fails, the form stays open. A No answer
        ' leaves closing to gf_CloseForm.
        Select Case gf_CloseForm(Me, mblnDirty)
            Case DialogResult.Yes
                tlbBsForm_ToolBarbtnSaveNClose_Click()
            Case DialogResult.No
                ' Cleared when the changes are discarded, so a later close does not prompt again.
                mblnDirty = FMergeBusiness.clsData.Modified.No
        End Select
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        If cboSegmentType Is Nothing Then
            With pclsJournalTemplate
                'check user access right
                If .gf_ValidateUserSecurities("JournalEntry", True) = True Then
                    ' validate header
                    If .gf_Validate(fMdiForm.ErrorProvider, txtCode, txtDescription, "", False) = True Then
                        ' save record
                        If .gf_SaveRecord("", cboInvestingCo, cboEntity, txtCode, txtDescription, chkIncludeSegment, _
                                        txtAggregate, dgDetailEntry, cboAggregate, chkIsGroup, txtRemarks, "Trx_JournalEntry_Template", chkSegment, _
                                        chkReminder, chkAutoReversal1, chkAutoReversal2) = True Then
                            ' Cleared before closing so the saved state no longer counts as
                            ' unsaved changes.
                            mblnDirty = FMergeBusiness.clsData.Modified.No
                            Me.Close()
                        End If
                    End If
                End If
            End With
        Else
            With pclsJournalEntryAddSgmtTemplate
                'check user access right
                If .gf_ValidateUserSecurities("SegmentTrans", True) = True Then
                    ' validate header
                    If .gf_Validate(fMdiForm.ErrorProvider, txtCode, txtDescription, "", True) = True Then
                        ' save record
                        If .gf_SaveRecord("", cboInvestingCo, cboEntity, txtCode, txtDescription, chkIncludeSegment, _
                                        txtAggregate, dgDetailEntry, cboAggregate, chkIsGroup, cboSegmentType, txtRemarks, "Trx_JournalEntry_AddSgmt_Template", chkSegment, _
                                        chkReminder, chkAutoReversal1, chkAutoReversal2) = True Then
                            mblnDirty = FMergeBusiness.clsData.Modified.No
                            Me.Close()
                        End If
                    End If
                End If
            End With
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Any edit to the code or description marks the form dirty and clears earlier validation
    ''' errors, so stale error icons go away once the user starts correcting them.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged, _
    txtCode.TextChanged
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
        fMdiForm.ErrorProvider.Clear()
    End Sub

End Class
