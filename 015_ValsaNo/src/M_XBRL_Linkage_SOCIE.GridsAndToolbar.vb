' Handles the grids and the toolbar of the SOCIE linkage form. For each grid, a value change in
' one of its two lookup columns raises the shared flag bCellIsChange. When the cell is left or its
' edit ends, the dependent cells are reset and the helper classes are asked to refresh the element
' text; then the flag is cleared. The toolbar handlers add, load, delete and save records, and
' each form reset or reload runs with bIsLoadForm set, so the grid changes it makes do not raise
' the flag. mblnDirty is set by every grid value change and set back to No after each successful
' reset, load or save.
Imports RalviRel
Imports FMergeBusiness.SessionData
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsCommon
Imports ValsaNo.clsMXBRLLinkageCOA

Partial Public Class M_XBRL_Linkage_SOCIE
    Inherits DrateTix.bsForm

#Region " Declaration "

#End Region

#Region " Private Routines "

    ''' <summary>
    ''' Blanks both element text boxes; callers that want other fields reset must do it themselves.
    ''' </summary>
    Private Sub gs_ClearElementData()
        txtElementID.Text = ""
        txtElementText.Text = ""
    End Sub

    ''' <summary>
    ''' Returns the value type to its default state: the override box is unticked and the combo is
    ''' disabled and emptied, so it cannot hold a stale choice.
    ''' </summary>
    Private Sub gs_ClearValueType()
        chkNotDefaultValueType.Checked = False
        cboValueType.Enabled = False
        cboValueType.Text = ""
    End Sub

#End Region
#Region " Handles dgvData Events "

    ''' <summary>
    ''' Before a category cell is edited, the helper is given the cell position with the XBRL set
    ''' and source combos. If no cell is selected the edit is cancelled, and any helper error is
    ''' shown in a message box instead of escaping the grid.
    ''' </summary>
    Private Sub dgvCategory_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvCategory.CellBeginEdit
        Try
            If dgvCategory.SelectedCells.Count > 0 Then
                pclsMXBRLLinkageNotes.gf_DatagridLookupColumnCat(dgvCategory, e.ColumnIndex, e.RowIndex, cboXBRLSet, cboObreRixSource)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only for columns 2 and 3, and only when CellValueChanged raised bCellIsChange. So a
    ''' cell that was entered and left unchanged triggers no reset and no lookup.
    ''' </summary>
    Private Sub dgvCategory_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCategory.CellEndEdit
        With dgvCategory
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
                    If bCellIsChange Then
                        ' A new worksheet makes the old category invalid. For example, choosing a
                        ' worksheet whose Tag is empty blanks XBRLCategory and its Tag, locks it
                        ' read-only with a beige back colour, and blanks ElementText.
                        If e.ColumnIndex = .Columns("Worksheet").Index Then
                            .Rows(e.RowIndex).Cells("XBRLCategory").Value = ""
                            .Rows(e.RowIndex).Cells("XBRLCategory").Tag = ""
                            If .Rows(e.RowIndex).Cells("Worksheet").Tag <> "" Then
                                .Rows(e.RowIndex).Cells("XBRLCategory").ReadOnly = False
                                .Rows(e.RowIndex).Cells("XBRLCategory").Style.BackColor = Color.White
                            Else
                                .Rows(e.RowIndex).Cells("XBRLCategory").ReadOnly = True
                                .Rows(e.RowIndex).Cells("XBRLCategory").Style.BackColor = Color.Beige
                            End If
                            .Rows(e.RowIndex).Cells("ElementText").Value = ""

                        End If
                        ' A new category only blanks the element text and unlocks the category
                        ' cell again when the worksheet Tag is set; it never locks it.
                        If e.ColumnIndex = .Columns("XBRLCategory").Index Then
                            .Rows(e.RowIndex).Cells("ElementText").Value = ""
                            If .Rows(e.RowIndex).Cells("Worksheet").Tag <> "" Then
                                .Rows(e.RowIndex).Cells("XBRLCategory").ReadOnly = False
                                .Rows(e.RowIndex).Cells("XBRLCategory").Style.BackColor = Color.White
                            End If
                        End If
                        ' The flag is cleared only after the lookup call, so if that call throws,
                        ' the flag stays raised and the next leave or end edit retries.
                        pclsMXBRLLinkageNotes.gf_GetXBRLElemntDescCat(dgvCategory, e.ColumnIndex, e.RowIndex)
                        bCellIsChange = False
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' CellLeave reuses the end-edit logic so a changed value is processed even when the grid
    ''' raises no CellEndEdit. When both events fire, the second call finds the flag already cleared
    ''' and does nothing.
    ''' </summary>
    Private Sub dgvCategory_CellLeave(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCategory.CellLeave
        dgvCategory_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' The dirty mark is set on every change, even during load. Callers that load data therefore
    ''' reset mblnDirty afterwards.
    ''' </summary>
    Private Sub dgvCategory_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCategory.CellValueChanged
        mblnDirty = Modified.Yes
        With dgvCategory
            If Not bIsLoadForm Then
                If e.RowIndex > -1 Then
                    ' Only the Worksheet and XBRLCategory columns of a data row raise the flag;
                    ' header changes (row -1) and other columns do not.
                    If e.ColumnIndex = .Columns("Worksheet").Index Or e.ColumnIndex = .Columns("XBRLCategory").Index Then
                        bCellIsChange = True
                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Same gatekeeping as the category grid, but the lookup goes through the COA helper for the
    ''' item grid.
    ''' </summary>
    Private Sub dgvItem_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvItem.CellBeginEdit
        Try
            If dgvItem.SelectedCells.Count > 0 Then
                pclsMXBRLLinkageCOA.gf_DatagridLookupColumn(dgvItem, e.ColumnIndex, e.RowIndex, cboXBRLSet, cboObreRixSource)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the category logic with Section as the parent column and XBRLItem as the child.
    ''' bCellIsChange is shared by both grids, so a change flagged in one grid is consumed by
    ''' whichever grid's end edit runs first.
    ''' </summary>
    Private Sub dgvItem_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvItem.CellEndEdit
        With dgvItem
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
                    If bCellIsChange Then
                        If e.ColumnIndex = .Columns("Section").Index Then
                            .Rows(e.RowIndex).Cells("XBRLItem").Value = ""
                            .Rows(e.RowIndex).Cells("XBRLItem").Tag = ""
                            If .Rows(e.RowIndex).Cells("Section").Tag <> "" Then
                                .Rows(e.RowIndex).Cells("XBRLItem").ReadOnly = False
                                .Rows(e.RowIndex).Cells("XBRLItem").Style.BackColor = Color.White
                            Else
                                .Rows(e.RowIndex).Cells("XBRLItem").ReadOnly = True
                                .Rows(e.RowIndex).Cells("XBRLItem").Style.BackColor = Color.Beige
                            End If
                            .Rows(e.RowIndex).Cells("ElementText").Value = ""
                        End If
                        If e.ColumnIndex = .Columns("XBRLItem").Index Then
                            .Rows(e.RowIndex).Cells("ElementText").Value = ""
                            If .Rows(e.RowIndex).Cells("Section").Tag <> "" Then
                                .Rows(e.RowIndex).Cells("XBRLItem").ReadOnly = False
                                .Rows(e.RowIndex).Cells("XBRLItem").Style.BackColor = Color.White
                            End If
                        End If
                        ' The description lookup for items is done by the COA helper, not the
                        ' notes helper used for categories.
                        pclsMXBRLLinkageCOA.gf_GetXBRLElemntDesc(dgvItem, e.ColumnIndex, e.RowIndex)
                        bCellIsChange = False
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' As with the category grid, leaving a cell pushes any pending change through the end-edit
    ''' path.
    ''' </summary>
    Private Sub dgvItem_CellLeave(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvItem.CellLeave
        dgvItem_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Section and XBRLItem are the columns that drive the dependent-cell reset for items.
    ''' </summary>
    Private Sub dgvItem_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvItem.CellValueChanged
        mblnDirty = Modified.Yes
        With dgvItem
            If Not bIsLoadForm Then
                If e.RowIndex > -1 Then
                    If e.ColumnIndex = .Columns("Section").Index Or e.ColumnIndex = .Columns("XBRLItem").Index Then
                        bCellIsChange = True
                    End If
                End If
            End If
        End With
    End Sub
 


#End Region

#Region " Handles data form toolbar "

    ''' <summary>
    ''' Starts a new record: the form is cleared and re-initialised with the load flag raised, so
    ''' the grid fills do not count as user edits. The form then switches to the details tab and the
    ''' dirty mark is cleared.
    ''' </summary>
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        bIsLoadForm = True
        gs_ClearForm()
        pclsMXBRLLinkageSOCIE.gf_ClearForm(Me)
        pclsMXBRLLinkageSOCIE.gf_IntializeForm(dgvSummary, cboObreRixSource, cboTransType, cboXBRLSet, cboSOCIEMainCategory, cboNature, dgvItem, cboValueType, dgvCategory)
        bIsLoadForm = False
        tabInfomation.SelectTab("tabpDetails")
        txtCode.Focus()
        mblnDirty = clsData.Modified.No
    End Sub

    ''' <summary>
    ''' Loads the double-clicked summary row. The row index and linkage code are kept in form
    ''' fields, so later delete and save calls act on this record. An empty summary grid is ignored.
    ''' </summary>
    Public Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        With dgvSummary
            If .dgvData.RowCount <= 0 Then Exit Sub

            iCurRow = .dgvData.CurrentRow.Index
            sFinCode = .dgvData.CurrentRow.Cells("Fin_XBRL_LinkageCode").Value

            bIsLoadForm = True
            RetrieveFormData()
            bIsLoadForm = False
            tabInfomation.SelectTab("tabpDetails")
            ' A value of 1 tells the delete prompt that a stored record is loaded. The delete
            ' handler sets it back to 0 after a successful delete.
            iDeleteDirty = 1
            mblnDirty = clsData.Modified.No
        End With
    End Sub

    ''' <summary>
    ''' Deletion needs the security check, a Yes from the prompt and a successful delete call, in
    ''' that order. Any failure leaves the form as it is.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMXBRLLinkageCOA
            If .gf_ValidateUserSecurities(False) Then
                If gf_DeleteInfo(CType(iDeleteDirty, clsData.Modified)) = Windows.Forms.DialogResult.Yes Then
                    If .gf_DeleteRecord(sFinCode, "0", True, True, Me.Name) Then
                        bIsLoadForm = True
                        gs_ClearForm()
                        pclsMXBRLLinkageCOA.gf_ClearForm(Me)
                        ' Clearing uses the COA helper, but re-initialisation uses the SOCIE
                        ' helper, like the add handler.
                        pclsMXBRLLinkageSOCIE.gf_IntializeForm(dgvSummary, cboObreRixSource, cboTransType, cboXBRLSet, cboSOCIEMainCategory, cboNature, dgvItem, cboValueType, dgvCategory)
                        bIsLoadForm = False
                        mblnDirty = clsData.Modified.No
                        iDeleteDirty = 0
                        txtCode.Focus()
                        tabInfomation.SelectTab("tabpDetails")
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Validation comes before saving, and nothing is saved if any of the grids or combos fail it.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMXBRLLinkageSOCIE
            If pclsMXBRLLinkageCOA.gf_ValidateUserSecurities(True) Then
                If .gf_Validate(objErrorProvider, txtCode, txtDesc, sFinCode, cboObreRixSource, tabXBRL, cboTransType, cboXBRLSet, _
                                cboSOCIEMainCategory, cboSOCIESubCategory, cboXBRLWorksheet, cboXBRLCategory, _
                                cboSOCIEMainTransaction, cboSOCIESubTransFrom, cboSOCIESubTransTo, _
                                cboXBRLSection, cboXBRLItem, chkNotDefaultValueType, cboValueType, dgvCategory, lblEntityCategory, dgvItem, lblEntityItem, sSOCIETranxType) Then

                    If .gf_SaveRecord(sFinCode, txtCode, txtDesc, _
                        cboObreRixSource, cboTransType, cboSOCIESubCategory, cboXBRLCategory, _
                        cboSOCIESubTransFrom, cboSOCIESubTransTo, cboXBRLItem, cboNature, chkNotDefaultValueType, cboValueType, _
                        dgvCategory, dgvItem, Me.Name) Then

                        ' The dirty mark is reset before Close, so the form is no longer marked as
                        ' modified when it closes.
                        mblnDirty = clsData.Modified.No
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same validate-then-save path as Save &amp; Close, but on success the form is cleared for the
    ''' next record instead of closed.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsMXBRLLinkageSOCIE
            If pclsMXBRLLinkageCOA.gf_ValidateUserSecurities(True) Then
                If .gf_Validate(objErrorProvider, txtCode, txtDesc, sFinCode, cboObreRixSource, tabXBRL, cboTransType, cboXBRLSet, _
                                cboSOCIEMainCategory, cboSOCIESubCategory, cboXBRLWorksheet, cboXBRLCategory, _
                                cboSOCIEMainTransaction, cboSOCIESubTransFrom, cboSOCIESubTransTo, _
                                cboXBRLSection, cboXBRLItem, chkNotDefaultValueType, cboValueType, dgvCategory, lblEntityCategory, dgvItem, lblEntityItem, sSOCIETranxType) Then

                    If .gf_SaveRecord(sFinCode, txtCode, txtDesc, _
                        cboObreRixSource, cboTransType, cboSOCIESubCategory, cboXBRLCategory, _
                        cboSOCIESubTransFrom, cboSOCIESubTransTo, cboXBRLItem, cboNature, chkNotDefaultValueType, cboValueType, _
                        dgvCategory, dgvItem, Me.Name) Then
                        ' Here the SOCIE clear runs before gs_ClearForm, the reverse of the add
                        ' handler's order.
                        bIsLoadForm = True
                        pclsMXBRLLinkageSOCIE.gf_ClearForm(Me)
                        gs_ClearForm()

                        pclsMXBRLLinkageSOCIE.gf_IntializeForm(dgvSummary, cboObreRixSource, cboTransType, cboXBRLSet, cboSOCIEMainCategory, cboNature, dgvItem, cboValueType, dgvCategory)
                        bIsLoadForm = False
                        txtCode.Focus()
                        mblnDirty = clsData.Modified.No
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' iClickTime is 1 only while this handler runs. A Yes answer saves through Save &amp; Close;
    ''' the dirty flag is cleared only on a No answer.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        Dim dlgClose As Windows.Forms.DialogResult = gf_CloseForm(Me, mblnDirty)
        ' If validation or saving fails on the Yes path, the form is not closed by it and
        ' mblnDirty keeps its value. Any other answer than Yes or No changes nothing here.
        If dlgClose = Windows.Forms.DialogResult.Yes Then tlbBsForm_ToolBarbtnSaveNClose_Click()
        If dlgClose = Windows.Forms.DialogResult.No Then mblnDirty = clsData.Modified.No
        iClickTime = 0
    End Sub

#End Region

End Class
