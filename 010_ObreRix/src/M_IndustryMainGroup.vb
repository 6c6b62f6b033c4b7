' A Windows Forms screen maintains industry main groups. A summary grid lists the saved records,
' and a details tab edits a code, a description and a grid of industry groups ticked through a
' "Select" column. Saving, deleting, loading, validation and grid setup all go through
' pclsIndustryMainGroup. The handlers share some state: sFinCode holds the open record's key,
' mblnDirty its edit state, DeleteDirty whether Delete applies, and iCurRow the summary row used
' by Up and Down. Every save path runs in the same order: check rights, validate, save, then
' reload the grids and clear the form.
Imports FMergeBusiness.clsData
Imports DrateTix.clsControl

Public Class M_IndustryMainGroup

    ''' <summary>
    ''' Every save, delete, retrieval and validation call on this form goes through this one
    ''' business object.
    ''' </summary>
    Private pclsIndustryMainGroup As New FMergeBusiness.clsIndustyMainGroup
    ''' <summary>
    ''' Holds the key of the record on the details tab. It is empty after Add, a delete, Save and
    ''' New or a failed load, and is set from the first cell of a summary row when a record is
    ''' opened.
    ''' </summary>
    Private sFinCode As String
    ''' <summary>
    ''' gf_CloseForm and gf_NavigateRecord read this to decide whether to prompt. It becomes Changed
    ''' on any edit, Original after a load or Add, and NewRecord after a save, delete or discard.
    ''' </summary>
    Private mblnDirty As Modified
    Private DeleteDirty As Integer
    ''' <summary>
    ''' Summary row of the record last opened, the row that NavigateUp and NavigateDown step from.
    ''' </summary>
    Private iCurRow As Integer
    ''' <summary>
    ''' This form creates its own mdiMain, uses it only for its ErrorProvider and disposes it in the
    ''' Disposed handler.
    ''' </summary>
    Private fMdiForm As New mdiMain
    ''' <summary>
    ''' Is 1 only while the Close handler runs, so tabpDetails_Leave does not show a second prompt
    ''' while the form closes.
    ''' </summary>
    Private ClickTime As Integer

    Private Sub M_IndustryMainGroup_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub
#Region "class Constructor"
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region

#Region "Class Methods"
    Private Sub M_IndustryMainGroup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The settings key is the form name plus "_Main", here "M_IndustryMainGroup_Main".
        Call pclsIndustryMainGroup.gf_SetMaxlength(Me, Me.Name & "_Main")

        pclsIndustryMainGroup.gf_IntializeForm(dgvSummary, dgvSelectIndustry, txtIndustryGroupCode)

        mblnDirty = Modified.NewRecord
    End Sub

    Private Sub M_IndustryMainGroup_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        'Check View Rights
        If gf_ValidateAllowViewForm("SegmentSetup", UserGroupId) = False Then
            Me.Close()
            Exit Sub
        End If
    End Sub

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ' With the key cleared, the next save works on a new record rather than the last one
        ' opened.
        sFinCode = ""
        DeleteDirty = 0

        ClearForm()
        tabInfomation.SelectTab("tabpDetails")
        txtIndustryGroupCode.Focus()
        ' A blank form counts as unmodified until an edit raises DataTextChanged.
        mblnDirty = Modified.Original
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsIndustryMainGroup
            If .gf_ValidateUserSecurities(False) Then
                ' DeleteDirty is 1 only after a record was opened from the summary. It is set back
                ' to 0 when the first tab is selected, and by Add, a delete or Save and New.
                If gf_DeleteInfo(DeleteDirty) = Windows.Forms.DialogResult.Yes Then
                    ' After the delete the grids are reloaded so the record drops out of the
                    ' summary, and the form goes back to its new-record state on the summary tab.
                    .gf_DeleteRecord(sFinCode, Name)
                    .gf_IntializeForm(dgvSummary, dgvSelectIndustry, txtIndustryGroupCode)
                    ClearForm()
                    sFinCode = ""
                    DeleteDirty = 0
                    mblnDirty = Modified.NewRecord
                    tabInfomation.SelectTab("tabpSummary")
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsIndustryMainGroup
            If .gf_ValidateUserSecurities(True) Then
                ' Errors are shown through fMdiForm.ErrorProvider. If either check fails, nothing
                ' is saved and the form stays open with the edits kept.
                If .gf_Validate( _
                fMdiForm.ErrorProvider, _
                txtIndustryGroupCode, _
                txtDescription, _
                dgvSelectIndustry, _
                sFinCode) Then

                    .gf_SaveRecord(dgvSelectIndustry, sFinCode, txtIndustryGroupCode.Text, txtDescription.Text, Name)
                    mblnDirty = Modified.NewRecord
                    Me.Close()
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsIndustryMainGroup
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate( _
                fMdiForm.ErrorProvider, _
                txtIndustryGroupCode, _
                txtDescription, _
                dgvSelectIndustry, _
                sFinCode) Then


                    .gf_SaveRecord(dgvSelectIndustry, sFinCode, txtIndustryGroupCode.Text, txtDescription.Text, Name)
                    ' The grids are reloaded so the summary shows the saved record, and the user
                    ' stays on the details tab ready for the next entry.
                    .gf_IntializeForm(dgvSummary, dgvSelectIndustry, txtIndustryGroupCode)
                    ClearForm()
                    sFinCode = ""
                    DeleteDirty = 0
                    txtIndustryGroupCode.Focus()
                    mblnDirty = Modified.NewRecord
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' This is set before gf_CloseForm runs and reset whatever the answer. Yes saves through
        ' Save and Close, No discards, and any other result leaves mblnDirty unchanged.
        ClickTime = 1
        Dim dlgResult As Windows.Forms.DialogResult = gf_CloseForm(Me, mblnDirty)
        If dlgResult = Windows.Forms.DialogResult.Yes Then
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgResult = Windows.Forms.DialogResult.No Then
            ' The state is reset only when the changes are discarded.
            mblnDirty = Modified.NewRecord
        End If
        ClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsIndustryMainGroup
            ' Yes saves first and moves only if the rights check and validation pass. Any other
            ' answer moves without saving.
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then

                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate( _
                    fMdiForm.ErrorProvider, _
                    txtIndustryGroupCode, _
                    txtDescription, _
                    dgvSelectIndustry, _
                    sFinCode) Then

                        .gf_SaveRecord(dgvSelectIndustry, sFinCode, txtIndustryGroupCode.Text, txtDescription.Text, Name)
                        ' The summary is reloaded before moving, so the next record is read from
                        ' the refreshed grid at iCurRow plus 1.
                        .gf_IntializeForm(dgvSummary, dgvSelectIndustry, txtIndustryGroupCode)
                        ClearForm()

                        Call NavigateDown()
                    End If
                End If
            Else
                Call NavigateDown()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsIndustryMainGroup
            ' Works like the Down handler but steps to the previous summary row.
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then

                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate( _
                    fMdiForm.ErrorProvider, _
                    txtIndustryGroupCode, _
                    txtDescription, _
                    dgvSelectIndustry, _
                    sFinCode) Then

                        .gf_SaveRecord(dgvSelectIndustry, sFinCode, txtIndustryGroupCode.Text, txtDescription.Text, Name)
                        .gf_IntializeForm(dgvSummary, dgvSelectIndustry, txtIndustryGroupCode)
                        ClearForm()

                        Call NavigateUp()
                    End If
                End If
            Else
                Call NavigateUp()
            End If
        End With
    End Sub

    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles txtIndustryGroupCode.TextChanged, txtDescription.TextChanged

        ' This also fires when RetrieveFormData fills the boxes, so each loader sets Original
        ' again after loading.
        mblnDirty = Modified.Changed
        fMdiForm.ErrorProvider.Clear()
    End Sub

    Private Sub dgvSelectIndustry_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
    Handles dgvSelectIndustry.CellValueChanged

        ' Ticks set in code by RetrieveFormData and ClearForm also count as changes.
        mblnDirty = Modified.Changed
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' With no rows in the summary there is nothing to open.
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub

        tabInfomation.SelectTab("tabpDetails")
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells(0).Value
        Call RetrieveFormData(sFinCode)
        txtIndustryGroupCode.Focus()
        ' Delete is allowed only for a record opened this way.
        DeleteDirty = 1
        mblnDirty = Modified.Original
    End Sub

    Private Sub RetrieveFormData(ByVal sFinCode As String)
        Dim ds As DataSet
        Dim drTempMaster As DataRow
        Dim dtTempTransaction As DataTable
        With pclsIndustryMainGroup

            ' "Main" returns the header row with the code and description. ClearForm runs between
            ' the two retrievals, so ticks left from the previous record are removed before the
            ' new ones are set.
            ds = .gf_RetrieveRecord(dgvSelectIndustry, sFinCode, "Main")
            ClearForm()

            ' If no header row comes back, the text boxes stay blank but the matching ticks are
            ' still set.
            If ds.Tables(0).Rows.Count > 0 Then
                drTempMaster = ds.Tables(0).Rows(0)
                txtIndustryGroupCode.Text = drTempMaster("IndustryMainGroupCode")
                txtDescription.Text = drTempMaster("Description")
                drTempMaster = Nothing
            End If
            ds.Dispose()

            ds = .gf_RetrieveRecord(dgvSelectIndustry, sFinCode, "Details")
            If ds.Tables(0).Rows.Count > 0 Then
                dtTempTransaction = ds.Tables(0)
                ' Each detail code ticks the first grid row with the same Fin_IndustryGroupCode.
                ' For example, 3 details against 20 grid rows compare at most 60 pairs, and codes
                ' missing from the grid are ignored.
                For i As Integer = 0 To dtTempTransaction.Rows.Count - 1
                    For x As Integer = 0 To dgvSelectIndustry.RowCount - 1
                        If dtTempTransaction.Rows(i).Item("Fin_IndustryGroupCode") = _
                                dgvSelectIndustry.Rows(x).Cells("Fin_IndustryGroupCode").Value Then
                            dgvSelectIndustry.Rows(x).Cells("Select").Value = True
                            Exit For
                        End If
                    Next
                Next
                dtTempTransaction = Nothing
            End If
        End With
    End Sub

    Private Sub ClearForm()
        With pclsIndustryMainGroup
            .gf_ClearForm(Me)
            ' gf_ClearForm clears the other controls; this loop unticks every "Select" cell as
            ' well.
            For i As Integer = 0 To dgvSelectIndustry.RowCount - 1
                dgvSelectIndustry.Rows(i).Cells("Select").Value = False
            Next
        End With
    End Sub

    Private Sub NavigateUp()
        Try
            ' On the first row nothing happens and the current record stays loaded.
            If iCurRow > 0 Then

                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value
                Call RetrieveFormData(sFinCode)

                mblnDirty = Modified.Original

                ' The index is updated only after loading. If loading throws, the catch reports it,
                ' clears the form and leaves the index on the old row.
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            ClearFailedRecord(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Try
            ' The upper bound is Rows.Count - 1, so with 5 rows and iCurRow at 4 there is no move.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value
                Call RetrieveFormData(sFinCode)
                mblnDirty = Modified.Original
                ' As in NavigateUp, the index moves only after the load succeeds.
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            ClearFailedRecord(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A record that failed to load is not kept half filled under its key: the form is cleared
    ''' and the error is shown.
    ''' </summary>
    Private Sub ClearFailedRecord(ByVal ex As Exception)
        ' The key and delete flag are cleared as well, so a later Delete or save does not act on
        ' the record that failed to load.
        gclsError.gf_ErrorHandler(ex)
        ClearForm()
        sFinCode = ""
        DeleteDirty = 0
        mblnDirty = Modified.NewRecord
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Choosing the first tab drops any unsaved details without a prompt and reloads the
        ' industry list with "New" and an empty key. Choosing another tab only moves focus to the
        ' code box.
        If tabInfomation.SelectedIndex = 0 Then
            Me.ClearForm()
            pclsIndustryMainGroup.RetrieveIndustries(dgvSelectIndustry, "New", "")
            fMdiForm.ErrorProvider.Clear()
            mblnDirty = Modified.NewRecord
            DeleteDirty = 0
        Else
            txtIndustryGroupCode.Focus()
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        If ClickTime = 1 Then
            Exit Sub
        End If

        ' The prompt appears only when focus has gone to the tab control itself. Yes runs Save and
        ' New; any other answer discards the edits.
        If tabInfomation.Focused Then
            If gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                Call tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                ClearForm()
                mblnDirty = Modified.NewRecord
            End If
        End If
    End Sub
#End Region

End Class
