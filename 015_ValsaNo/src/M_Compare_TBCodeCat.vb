' Maintains records that pair TB codes with compare categories for an entity, using a summary grid
' to list records and a details tab to edit the code, description, entity and a detail grid. All
' loading, validating, saving and deleting go through pclsMCompareTBCodeCat; the form itself only
' tracks the selected record code, the current summary row, a dirty state and a delete flag. Every
' programmatic reset or load is wrapped in bIsLoadForm = True ... False so lookup and grid events
' do not treat it as user editing. In the detail grid, changing an earlier column clears and locks
' the columns after it, so FromTBCode, ToTBCode, CompareMainCat and CompareSubCat are filled in
' that order.
Option Explicit On


Imports VB = Microsoft.VisualBasic
Imports FMergeBusiness
Imports DrateTix
Public Class M_Compare_TBCodeCat

    Private pclsMCompareTBCodeCat As New clsMCompareTBCodeCat
    ''' <summary>
    ''' Set to 1 only while the Close toolbar button's dialog runs, so tabpDetails_Leave skips its
    ''' own save prompt if focus leaves the tab during that dialog.
    ''' </summary>
    Private iClickTime As Integer
    Private sFinCode As String 'Stores the code of record selected
    ''' <summary>
    ''' Set to Changed by entity text changes and by every detail cell value change; reset to
    ''' Unchanged after each load, save, delete or reset, and passed to gf_CloseForm and
    ''' gf_NavigateRecord to decide whether to prompt.
    ''' </summary>
    Private mblnDirty As clsData.Modified 'Indicate the formstate 
    ''' <summary>
    ''' 1 when a stored record is shown (sFinCode not blank after retrieval), 0 after a new or reset
    ''' form; handed to gf_DeleteTrans for the delete confirmation.
    ''' </summary>
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' Index into dgvSummary.dgvData of the shown record; NavigateUp and NavigateDown step one row
    ''' from it.
    ''' </summary>
    Private iCurRow As Integer 'to store current row from dgvSummary
    ''' <summary>
    ''' Starts True so change events raised while Load builds the controls are ignored.
    ''' </summary>
    Private bIsLoadForm As Boolean = True
    Private ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Raised by CellValueChanged for columns 0 to 2 and consumed by CellEndEdit, which clears the
    ''' dependent cells and then lowers it.
    ''' </summary>
    Private bCellIsChange As Boolean = False

#Region "Form Events"

    Private Sub M_Compare_TBCodeCat_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        iClickTime = 0
    End Sub

    ''' <summary>
    ''' Initialization runs before bIsLoadForm is lowered, so the entity lookup and grid events it
    ''' triggers do not mark the form dirty.
    ''' </summary>
    Private Sub M_Compare_TBCodeCat_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            'Initialize Form
            pclsMCompareTBCodeCat.gf_IntializeForm(dgvSummary, dgvDetail, cboEntity)
            ClearForm()
            mblnDirty = clsData.Modified.Unchanged
            bIsLoadForm = False
            ' The view permission check runs after setup; without permission, or on any error
            ' above, the form closes straight away.
            If clsData.gf_ValidateAllowViewForm("CompareModuleSetup", clsData.UserGroupId, False) = False Then
                Close()
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Close()
        End Try

    End Sub

    ''' <summary>
    ''' Hides both code columns in the entity lookup grid and shows only the description, labelled
    ''' "Subsidiary".
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False

            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        objLookUpCommon(cboEntity)
    End Sub
    ''' <summary>
    ''' After loading, any entity text change clears errors and marks the form dirty; a blank entity
    ''' disables the detail grid, a non-blank one reinitializes the detail grid and enables it.
    ''' </summary>
    Private Sub objLookUpCommon(ByVal sender As Object)
        If bIsLoadForm = False Then
            Me.ErrorProvider.Clear()
            mblnDirty = clsData.Modified.Changed
            Dim cbo As FMerge_LookUp = CType(sender, FMerge_LookUp)
            If cbo.Text.Trim = "" Then
                dgvDetail.Enabled = False
            Else
                pclsMCompareTBCodeCat.gf_Initializeform(dgvDetail)
                If cboEntity.Text <> "" Then
                    dgvDetail.Enabled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' New rows start with only FromTBCode editable; the three later columns are read-only and
    ''' beige until CellEndEdit opens them one by one.
    ''' </summary>
    Private Sub dgvDetail_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgvDetail.RowsAdded
        With dgvDetail
            ' With a single column, at least two of the named columns used below cannot exist, so
            ' the row is left alone.
            If .ColumnCount = 1 Then
                Exit Sub
            End If
            .Rows(e.RowIndex).Cells("ToTBCode").ReadOnly = True
            .Rows(e.RowIndex).Cells("ToTBCode").Style.BackColor = Color.Beige
            .Rows(e.RowIndex).Cells("CompareMainCat").ReadOnly = True
            .Rows(e.RowIndex).Cells("CompareMainCat").Style.BackColor = Color.Beige
            .Rows(e.RowIndex).Cells("CompareSubCat").ReadOnly = True
            .Rows(e.RowIndex).Cells("CompareSubCat").Style.BackColor = Color.Beige


        End With
    End Sub
    ''' <summary>
    ''' Before an edit starts, the helper sets up the lookup for the column, given the entity main
    ''' code and the row's CompareMainCat Tag, which CellEndEdit blanks whenever an earlier cell
    ''' changes.
    ''' </summary>
    Private Sub dgvDetail_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetail.CellBeginEdit
        Try
            With dgvDetail
                If .SelectedCells.Count > 0 Then
                    pclsMCompareTBCodeCat.gf_DatagridLookupColumn(dgvDetail, e.ColumnIndex, cboEntity.Text("Fin_Entity_Main_Code"), .Rows(e.RowIndex).Cells("CompareMainCat").Tag)
                Else
                    ' With no selected cell the edit is cancelled rather than opened without a
                    ' lookup.
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            ' Errors here go to a plain message box and are not passed to the global error
            ' handler.
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Only one branch acts per change, because each branch lowers bCellIsChange. For example,
    ''' changing FromTBCode in a row empties ToTBCode and makes it white and editable, while
    ''' CompareMainCat and CompareSubCat are emptied and locked. Picking a ToTBCode then opens
    ''' CompareMainCat, and picking that opens CompareSubCat. A change to CompareSubCat cascades
    ''' nowhere.
    ''' </summary>
    Private Sub dgvDetail_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetail.CellEndEdit
        With dgvDetail
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.ColumnIndex = .Columns("FromTBCode").Index Then
                    If bCellIsChange = True Then
                        .Rows(e.RowIndex).Cells("ToTBCode").Value = ""
                        .Rows(e.RowIndex).Cells("ToTBCode").Tag = ""
                        .Rows(e.RowIndex).Cells("ToTBCode").ReadOnly = False
                        .Rows(e.RowIndex).Cells("ToTBCode").Style.BackColor = Color.White
                        .Rows(e.RowIndex).Cells("CompareMainCat").Value = ""
                        .Rows(e.RowIndex).Cells("CompareMainCat").Tag = ""
                        .Rows(e.RowIndex).Cells("CompareMainCat").ReadOnly = True
                        .Rows(e.RowIndex).Cells("CompareMainCat").Style.BackColor = Color.Beige
                        .Rows(e.RowIndex).Cells("CompareSubCat").Value = ""
                        .Rows(e.RowIndex).Cells("CompareSubCat").Tag = ""
                        .Rows(e.RowIndex).Cells("CompareSubCat").ReadOnly = True
                        .Rows(e.RowIndex).Cells("CompareSubCat").Style.BackColor = Color.Beige
                        bCellIsChange = False
                    End If
                End If

                If e.ColumnIndex = .Columns("ToTBCode").Index Then
                    If bCellIsChange = True Then
                        .Rows(e.RowIndex).Cells("CompareMainCat").Value = ""
                        .Rows(e.RowIndex).Cells("CompareMainCat").Tag = ""
                        .Rows(e.RowIndex).Cells("CompareMainCat").ReadOnly = False
                        .Rows(e.RowIndex).Cells("CompareMainCat").Style.BackColor = Color.White
                        .Rows(e.RowIndex).Cells("CompareSubCat").Value = ""
                        .Rows(e.RowIndex).Cells("CompareSubCat").Tag = ""
                        .Rows(e.RowIndex).Cells("CompareSubCat").ReadOnly = True
                        .Rows(e.RowIndex).Cells("CompareSubCat").Style.BackColor = Color.Beige
                        bCellIsChange = False
                    End If
                End If
                If e.ColumnIndex = .Columns("CompareMainCat").Index Then
                    If bCellIsChange = True Then
                        .Rows(e.RowIndex).Cells("CompareSubCat").Value = ""
                        .Rows(e.RowIndex).Cells("CompareSubCat").Tag = ""
                        .Rows(e.RowIndex).Cells("CompareSubCat").ReadOnly = False
                        .Rows(e.RowIndex).Cells("CompareSubCat").Style.BackColor = Color.White
                        bCellIsChange = False
                    End If
                End If

            End If
        End With
    End Sub
    ''' <summary>
    ''' CellLeave reuses the cascade so it also runs when a cell is left. Because the flag is
    ''' already cleared, a second call for the same change does nothing.
    ''' </summary>
    Private Sub dgvDetail_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetail.CellLeave
        dgvDetail_CellEndEdit(sender, e)
    End Sub
    ''' <summary>
    ''' The dirty mark is set even during loading; every load path resets it to Unchanged
    ''' afterwards.
    ''' </summary>
    Private Sub dgvDetail_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetail.CellValueChanged
        mblnDirty = clsData.Modified.Changed
        With dgvDetail

            If bIsLoadForm = False Then
                If e.RowIndex > -1 Then
                    ' Column indexes 0 to 2 are positional, so the cascade fires only for
                    ' whichever columns occupy those positions; header events (row -1) are
                    ' excluded.
                    If e.ColumnIndex = 0 Or e.ColumnIndex = 1 Or e.ColumnIndex = 2 Then
                        bCellIsChange = True
                    End If
                End If
            End If
        End With
    End Sub
#End Region
#Region "Private"
    ''' <summary>
    ''' Adding a record resets the form to a blank new entry and switches to the details tab.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        With pclsMCompareTBCodeCat
            .gf_ClearForm(Me)
            bIsLoadForm = True
            .gf_IntializeForm(dgvSummary, dgvDetail, cboEntity)
            ClearForm()
            bIsLoadForm = False
        End With
        cboEntity.Focus()
        mblnDirty = clsData.Modified.Unchanged
        tabInfomation.SelectTab("tabpDetails")
    End Sub
    ''' <summary>
    ''' Loads the clicked summary row and remembers its index as the start point for Up and Down
    ''' navigation.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_Compare_TBCodeCat_Code").Value
        bIsLoadForm = True
        RetrieveFormData()
        bIsLoadForm = False
        tabInfomation.SelectTab("tabpDetails")
        cboEntity.Focus()
        ' RetrieveFormData blanks sFinCode when retrieval fails, so a failed load leaves the
        ' delete flag at 0.
        iDeleteDirty = If(sFinCode = "", 0, 1)
        mblnDirty = clsData.Modified.Unchanged
    End Sub
    ''' <summary>
    ''' Resets only form-level state; the controls themselves are cleared by gf_ClearForm.
    ''' </summary>
    Private Sub ClearForm()

        sFinCode = ""
        dgvDetail.Enabled = False
    End Sub
    ''' <summary>
    ''' Delete needs the security check, a confirmation from gf_DeleteTrans and a successful delete
    ''' of sFinCode; on success the form returns to a blank new record.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        If pclsMCompareTBCodeCat.gf_ValidateUserSecurities(False) = True Then
            If clsData.gf_DeleteTrans(iDeleteDirty) = Windows.Forms.DialogResult.Yes Then
                If pclsMCompareTBCodeCat.gf_DeleteRecord(sFinCode, True, Me.Name) = True Then
                    pclsMCompareTBCodeCat.gf_ClearForm(Me)
                    bIsLoadForm = True
                    pclsMCompareTBCodeCat.gf_IntializeForm(dgvSummary, dgvDetail, cboEntity)
                    ClearForm()
                    bIsLoadForm = False
                    mblnDirty = clsData.Modified.Unchanged
                    iDeleteDirty = 0
                    cboEntity.Focus()
                    tabInfomation.SelectTab("tabpDetails")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Security, validation and save run in order, and a failure at any step leaves the form open
    ''' with its data; sFinCode is blank for a record that was never loaded.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        If pclsMCompareTBCodeCat.gf_ValidateUserSecurities(True) = True Then
            If pclsMCompareTBCodeCat.gf_Validate(Me.ErrorProvider, sFinCode, txtCode, txtDescription, cboEntity, dgvDetail) = True Then
                If pclsMCompareTBCodeCat.gf_SaveRecord(sFinCode, txtCode, txtDescription, cboEntity, dgvDetail, Me.Name) = True Then
                    mblnDirty = clsData.Modified.Unchanged
                    dgvDetail.Enabled = False
                    Me.Close()
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Same check, validate and save chain as Save &amp; Close, but on success the form is reset
    ''' for a new entry instead of closing.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click

        Try
            With pclsMCompareTBCodeCat
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(Me.ErrorProvider, sFinCode, txtCode, txtDescription, cboEntity, dgvDetail) = True Then
                        If .gf_SaveRecord(sFinCode, txtCode, txtDescription, cboEntity, dgvDetail, Me.Name) = True Then
                            .gf_ClearForm(Me)
                            iDeleteDirty = 0
                            bIsLoadForm = True
                            .gf_IntializeForm(dgvSummary, dgvDetail, cboEntity)
                            ClearForm()
                            bIsLoadForm = False
                            cboEntity.Focus()
                            mblnDirty = clsData.Modified.Unchanged
                            tabInfomation.SelectTab("tabpDetails")
                            mblnDirty = clsData.Modified.Unchanged
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Yes saves and closes; No discards the dirty state; any other answer leaves the form and its
    ''' dirty state as they were.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        Dim dlgClose As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            ' The form is marked unchanged only when the user chose not to save.
            mblnDirty = clsData.Modified.Unchanged
        End If
        iClickTime = 0
    End Sub
    ''' <summary>
    ''' When gf_NavigateRecord answers Yes, the record must pass security, validation and save
    ''' before the move; if any step fails the form stays on the current record. Any other answer
    ''' moves without saving.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click

        With pclsMCompareTBCodeCat
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(Me.ErrorProvider, sFinCode, txtCode, txtDescription, cboEntity, dgvDetail) = True Then
                        If .gf_SaveRecord(sFinCode, txtCode, txtDescription, cboEntity, dgvDetail, Me.Name) = True Then
                            .gf_ClearForm(Me)
                            bIsLoadForm = True
                            .gf_IntializeForm(dgvSummary, dgvDetail, cboEntity)
                            ClearForm()
                            bIsLoadForm = False
                            cboEntity.Focus()
                            tabInfomation.SelectTab("tabpDetails")
                            NavigateUp()
                        End If
                    End If
                End If
            Else
                NavigateUp()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Mirrors the Up button, except the details tab is not reselected after a save.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click

        With pclsMCompareTBCodeCat
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(Me.ErrorProvider, sFinCode, txtCode, txtDescription, cboEntity, dgvDetail) = True Then
                        If .gf_SaveRecord(sFinCode, txtCode, txtDescription, cboEntity, dgvDetail, Me.Name) = True Then
                            .gf_ClearForm(Me)
                            bIsLoadForm = True
                            .gf_IntializeForm(dgvSummary, dgvDetail, cboEntity)
                            ClearForm()
                            bIsLoadForm = False
                            cboEntity.Focus()

                            NavigateDown()
                        End If
                    End If
                End If
            Else
                NavigateDown()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Stops at the first row: with iCurRow 2 it loads row 1 and sets iCurRow to 1; at 0 nothing
    ''' happens.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_Compare_TBCodeCat_Code").Value
                bIsLoadForm = True
                RetrieveFormData()
                bIsLoadForm = False
                iDeleteDirty = If(sFinCode = "", 0, 1)
                mblnDirty = clsData.Modified.Unchanged
                ' RetrieveFormData handles its own errors, so the index still moves when a
                ' retrieval fails; only an error reading the summary cell skips the step.
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Stops at the last row: with 5 summary rows and iCurRow 3 it loads row 4; at iCurRow 4
    ''' nothing happens.
    ''' </summary>
    Private Sub NavigateDown()
        Try
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_Compare_TBCodeCat_Code").Value
                bIsLoadForm = True
                RetrieveFormData()
                bIsLoadForm = False
                iDeleteDirty = If(sFinCode = "", 0, 1)
                mblnDirty = clsData.Modified.Unchanged
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Clicking the first tab resets the form and discards any edits without prompting here;
    ''' clicking another tab only focuses the code box and marks the form unchanged.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        If tabInfomation.SelectedIndex = 0 Then

            With pclsMCompareTBCodeCat
                .gf_ClearForm(Me)
                bIsLoadForm = True
                .gf_IntializeForm(dgvSummary, dgvDetail, cboEntity)
                ClearForm()
                bIsLoadForm = False
            End With
            ErrorProvider.Clear()
            mblnDirty = clsData.Modified.Unchanged
            iDeleteDirty = 0
        Else
            txtCode.Focus()
            mblnDirty = clsData.Modified.Unchanged
        End If
    End Sub

    ''' <summary>
    ''' Prompts only when the tab strip itself has focus and the Close button is not running. Yes
    ''' saves and starts a new entry; any other answer resets the form.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ErrorProvider.Clear()
        If iClickTime = 1 Then Exit Sub
        If tabInfomation.Focused Then
            With pclsMCompareTBCodeCat
                If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                    tlbBsForm_ToolBarbtnSaveNNew_Click()
                Else
                    .gf_ClearForm(Me)
                    bIsLoadForm = True
                    .gf_IntializeForm(dgvSummary, dgvDetail, cboEntity)
                    ClearForm()
                    bIsLoadForm = False
                    mblnDirty = clsData.Modified.Unchanged
                    iDeleteDirty = 0
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' On success the detail grid is enabled for editing; on failure sFinCode is blanked, so
    ''' callers compute a delete flag of 0.
    ''' </summary>
    Private Sub RetrieveFormData()
        Try
            If pclsMCompareTBCodeCat.gf_RetrieveRecord(sFinCode, txtCode, txtDescription, cboEntity, dgvDetail) = True Then
                dgvDetail.Enabled = True
            Else
                sFinCode = ""
            End If
        Catch AS_Err As Exception
            gclsError.gf_ErrorHandler(AS_Err)
        End Try
    End Sub


#End Region

End Class
