' Edits the note for one chart-of-accounts entry at level 2, 3 or 4. The constructor stores the
' level, the three note tables, the account code, the display text and an access code. Load fills
' the labels and looks up the existing note in the table that matches the level. Typing marks the
' form modified. Save-and-close and Delete pass the same level, code and tables to clsCommonNote,
' then hide the form rather than close it. blnDirty is True after a completed save or delete and
' False after a plain close.
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended

Public Class Trx_Common_Note
    Inherits bsFormSingle

#Region "Declaration"
    Dim pclsCommonNote As New clsCommonNote
    ''' <summary>
    ''' These hold the caller's DataTable objects themselves, not copies.
    ''' </summary>
    Public dtblL2Note As New DataTable
    Public dtblL3Note As New DataTable
    Public dtblL4Note As New DataTable
    Dim iLevel As Integer
    Dim sFinCode As String
    Dim sCode As String
    Dim sDesc As String
    Dim sUserAccessCode As String

    Dim ErrorProvider As New ErrorProvider
    Dim mblnDirty As clsData.Modified
    ''' <summary>
    ''' mblnDirty tracks unsaved typing inside the form, while this public flag reports a completed
    ''' save or delete.
    ''' </summary>
    Public blnDirty As Boolean = False
#End Region

#Region "New Form"
    Public Sub New(ByRef objLevel As Integer, ByRef objL2NoteTable As DataTable, ByRef objL3NoteTable As DataTable, ByRef objL4NoteTable As DataTable, ByRef objFinCode As String, ByRef objCode As String, ByRef objDesc As String, ByRef objUserAccessCode As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        iLevel = objLevel
        dtblL2Note = objL2NoteTable
        dtblL3Note = objL3NoteTable
        dtblL4Note = objL4NoteTable
        sFinCode = objFinCode
        sCode = objCode
        sDesc = objDesc
        sUserAccessCode = objUserAccessCode
    End Sub
#End Region

#Region "Form Load"
    Private Sub Trx_Common_Note_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        clearData()
        Dim sNote As String = ""
        Dim result() As DataRow = Nothing
        ' Doubling single quotes stops a code such as A'1 (sent as A''1) from ending the string
        ' literal early in the Select filter.
        Dim sFilterCode As String = Replace(sFinCode, "'", "''")
        ' The level chooses both the table and its key column name.
        Select Case iLevel
            Case 2
                result = dtblL2Note.Select("Fin_COA_LevelTwo_Code = '" & sFilterCode & "'")
            Case 3
                result = dtblL3Note.Select("Fin_COA_LevelThree_Code = '" & sFilterCode & "'")
            Case 4
                result = dtblL4Note.Select("Fin_COA_Code = '" & sFilterCode & "'")
        End Select
        ' Only the first matching row's note is used, trimmed; with no match the box stays empty.
        If result.Length > 0 Then
            sNote = Trim(IsDBStrNull(result(0)("Note")))
        End If
        Me.txtComment.Text = sNote
        ' Reset after filling the box, because setting txtComment.Text raises TextChanged, which
        ' marks the form modified.
        mblnDirty = clsData.Modified.FALSE
    End Sub
#End Region

#Region "Trx_Compare_Trial_Balance_Shown"
    Private Sub Trx_Compare_TB_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        'check access right first
        If clsData.gf_ValidateAllowViewForm(sUserAccessCode, clsData.UserGroupId, False) = False Then Me.Close()
        Call Me.txtComment.Focus()
    End Sub
#End Region

#Region "DirtyFlag"
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtComment.TextChanged
        'DirtyFlag
        mblnDirty = clsData.Modified.TRUE

        'Reinitialise error provider
        ErrorProvider.Clear()
    End Sub
#End Region

#Region "FMerge ToolBar Event"
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Cleared first so blnDirty ends True only if the save path below completes.
        blnDirty = False
        ' Check is there any unsave data before close        
        If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
            ' Save the new data
            Call Me.tlbBsForm_ToolBarbtnSaveNClose_Click()
        End If
        mblnDirty = clsData.Modified.FALSE
        Me.Hide()        
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsCommonNote
            'Check Update access right
            If .gf_ValidateUserSecurities(True, sUserAccessCode) = False Then Exit Sub

            'Validate data
            If .gf_Validate(ErrorProvider, txtComment) = False Then Exit Sub

            'Save record
            .gf_SaveRecord(iLevel, sFinCode, dtblL2Note, dtblL3Note, dtblL4Note, txtComment)
            blnDirty = True
            Me.Hide()
        End With
    End Sub

    ''' <summary>
    ''' Delete passes False as the first argument of the rights check, while Save passes True.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsCommonNote
            'Check Update access right
            If .gf_ValidateUserSecurities(False, sUserAccessCode) = False Then Exit Sub

            'Delete record
            .gf_DeleteRecord(iLevel, sFinCode, dtblL2Note, dtblL3Note, dtblL4Note)
            blnDirty = True
            Me.Hide()
        End With
    End Sub
#End Region

    Private Sub clearData()
        ' The labels embed the level, so level 3 shows "COA Level 3 Code".
        Me.lblCode.Text = "COA Level " & iLevel & " Code"
        Me.lblDescription.Text = "COA Level " & iLevel & " Description"
        Me.txtCode.Text = sCode
        Me.txtDescription.Text = sDesc
        Me.txtComment.Text = ""
    End Sub
End Class
