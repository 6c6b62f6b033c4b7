' Runs a two-tab maintenance screen. A summary grid lists records, and a details tab edits one
' record's code, description, two lookup selections and a detail grid. Initializing, validating,
' saving, deleting and retrieving are all delegated to pclsMNTFSSubGrExportNature. The form itself
' keeps the shared state: sFinCode is the open record's key (empty for a new one), iCurRow is its
' summary row, and mblnDirty tracks unsaved edits. bIsLoadForm is raised around every programmatic
' reload so that cell-change events do not count loaded values as user edits.
Imports FMergeBusiness.clsData

Public Class M_NTFS_SubGrExport_Nature

    ''' <summary>
    ''' Helper object that every data operation goes through; the form passes it its controls and
    ''' the current key.
    ''' </summary>
    Private pclsMNTFSSubGrExportNature As New clsMNTFSSubGrExportNature
    ''' <summary>
    ''' Set to Yes by any text or cell change and reset to No after loads, saves and discards. The
    ''' close, tab-leave and navigation prompts receive it to decide whether to offer a save.
    ''' </summary>
    Private mblnDirty As Modified
    ''' <summary>
    ''' Key of the record shown in the details tab, or empty for a new record; it is passed to
    ''' validate, save, retrieve and delete.
    ''' </summary>
    Private sFinCode As String = ""
    ''' <summary>
    ''' Passed to validation to show field errors; cleared whenever the user edits a text field or
    ''' changes the template.
    ''' </summary>
    Private objError As ErrorProvider = New ErrorProvider
    ''' <summary>
    ''' NavigateUp and NavigateDown move this by one only after the neighbouring row's data has been
    ''' retrieved.
    ''' </summary>
    Private iCurRow As Integer                          'To store current row
    ''' <summary>
    ''' Set to 1 only while the Close button handler runs, so tabpDetails_Leave skips its own save
    ''' prompt during a close.
    ''' </summary>
    Private iClickTime As Integer                       'Number of Click
    ''' <summary>
    ''' Becomes 1 after a record is retrieved and 0 after clearing or a template change; it is
    ''' handed to gf_DeleteInfo before any delete.
    ''' </summary>
    Private iDeleteDirty As Integer                     'To store whether any record is being deleted
    ''' <summary>
    ''' Starts True so events raised during the first initialization are not taken as edits;
    ''' CellValueChanged flags a change only while this is False.
    ''' </summary>
    Private bIsLoadForm As Boolean = True               'To store whether is the Form is being load
    ''' <summary>
    ''' Raised by CellValueChanged when a non-empty value lands in column 0 or 1. CellEndEdit acts
    ''' only while it is set and then clears it, so the follow-up logic runs once per change.
    ''' </summary>
    Private bCellIsChange As Boolean = False
    ''' <summary>
    ''' True only inside RetrieveFormData; gf_refreshFrom checks it so that a template change during
    ''' retrieval leaves bIsLoadForm as the caller set it.
    ''' </summary>
    Private bRetrieveRecords As Boolean = False         'To store whether records is being retrieve

    'FormLoad
    Private Sub M_NTFS_SubGrExport_Nature_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The details grid stays disabled until a template is chosen.
        pclsMNTFSSubGrExportNature.gf_IntializeForm(dgvSummary, cboTemplate, cboNTFSConversion, dgvDetails)
        mblnDirty = Modified.No
        dgvDetails.Enabled = False
        bIsLoadForm = False

        ' Access is checked after initialization, and a failing check closes the form at once.
        If gf_ValidateAllowViewForm("NTFSSetup", UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub

    'Cell Open Lookup Form
    Private Sub cboNTFSConversion_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboNTFSConversion.DataCompleteBinding
        ' Runs each time the conversion lookup grid finishes binding, so the hidden key columns,
        ' labels and widths are reapplied after every rebind.
        With cboNTFSConversion.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Notes_Conversion_Code").Visible = False
            .Columns("RowNo").Visible = False

            .Columns("Code").HeaderText = "Conversion Rule Code"
            .Columns("Code").Width = 140

            .Columns("Description").HeaderText = "Conversion Rule Description"
            .Columns("Description").Width = 150
        End With
    End Sub

    Private Sub cboTemplate_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTemplate.DataCompleteBinding
        ' Same as the conversion lookup: the key column is hidden and the two visible columns are
        ' relabelled after each binding.
        With cboTemplate.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Notes_Code").Visible = False
            .Columns("Notes_Main_Code").HeaderText = "Code"
            .Columns("Notes_Main_Description").HeaderText = "Description"
        End With
    End Sub

    'When the template changes, mark the form as changed and refresh it
    Private Sub cboTemplate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTemplate.TextChanged
        ' The refresh runs before the dirty flag is set. iDeleteDirty drops to 0 here, and during
        ' a retrieval RetrieveFormData sets it back to 1 afterward.
        gf_refreshFrom()
        mblnDirty = Modified.Yes
        iDeleteDirty = 0
        objError.Clear()
    End Sub

    'Function refresh form
    Private Sub gf_refreshFrom()
        ' The detail grid is editable only when the template lookup's Fin_Notes_Code value is
        ' non-empty.
        Select Case cboTemplate.Text("Fin_Notes_Code")
            Case ""
                dgvDetails.Enabled = False
            Case Else
                dgvDetails.Enabled = True
        End Select

        If cboTemplate.Text("Fin_Notes_Code") <> "" Then
            ' Outside a retrieval, bIsLoadForm is raised around rebuilding the detail grid so the
            ' new rows are not seen as edits. During a retrieval the caller already holds it True,
            ' and it must not be dropped early.
            If bRetrieveRecords = False Then
                bIsLoadForm = True
            End If

            ' With an empty template this step is skipped, so the grid keeps its old rows but is
            ' disabled.
            pclsMNTFSSubGrExportNature.gf_Initializeform(dgvDetails)

            If bRetrieveRecords = False Then
                bIsLoadForm = False
            End If
        End If
    End Sub

    'Function Clear Form
    Private Sub ClearForm()
        ' Clearing cboTemplate below fires cboTemplate_TextChanged, which sets mblnDirty to Yes.
        ' Where the form should count as unchanged, a clear must be followed by resetting the
        ' flag.
        sFinCode = ""

        txtNTAJournalRuleCode.Text = ""
        txtDescription.Text = ""

        cboNTFSConversion.Text = ""
        cboTemplate.Text = ""
    End Sub

    'When user don't input anything and press add button
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        'ClearForm
        pclsMNTFSSubGrExportNature.gf_ClearForm(Me)
        ' gf_ClearForm receives the whole form; the key is cleared here so the details tab no
        ' longer refers to the previously opened record.
        sFinCode = ""
        iDeleteDirty = 0

        'InitilaizeForm
        bIsLoadForm = True
        pclsMNTFSSubGrExportNature.gf_IntializeForm(dgvSummary, cboTemplate, cboNTFSConversion, dgvDetails)
        bIsLoadForm = False

        txtNTAJournalRuleCode.Focus()
        ' Reset last, because the clearing above fires text-change handlers that set the flag to
        ' Yes.
        mblnDirty = Modified.No

        tabInfomation.SelectTab("tabpDetails")      'we go to details
    End Sub

    'When user double click on the datagrid than we open the record in the details tab
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' Returns on an empty summary grid before CurrentRow is read.
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If

        ' The key and row index are captured before retrieval, so the Up and Down buttons later
        ' step from this row.
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_Notes_Export_Nature_Code").Value
        iCurRow = dgvSummary.dgvData.CurrentRow.Index

        bIsLoadForm = True
        'Retrieve Form Data
        RetrieveFormData()
        bIsLoadForm = False

        tabInfomation.SelectTab("tabpDetails")
        txtNTAJournalRuleCode.Focus()

        ' Reset after loading, so the values just filled in leave the form unchanged and a loaded
        ' record is marked for delete.
        iDeleteDirty = 1
        mblnDirty = Modified.No
    End Sub

    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        Try
            With dgvDetails
                ' Editing starts only with a cell selected. The helper then prepares this column's
                ' lookup from the template code and the row's subcategory cell Tag.
                If .SelectedCells.Count > 0 Then
                    'Lookup Infomation
                    pclsMNTFSSubGrExportNature.gf_DatagridLookupColumn(dgvDetails, e.ColumnIndex, cboTemplate.Text("Fin_Notes_Code"), .Rows(e.RowIndex).Cells("Fin_Notes_SubCategory_Code").Tag)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            ' Lookup setup errors are shown in a message box instead of escaping the grid event.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Also called from CellLeave, so it runs on every cell exit. bCellIsChange limits the work to
    ''' once per real change in column 0 or 1, and the name checks below pick which column it was.
    ''' </summary>
    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        With dgvDetails
            If .SelectedCells.Count > 0 Then
                .SelectedCells.Item(0).ErrorText = ""
                If e.ColumnIndex = 0 Or e.ColumnIndex = 1 Then
                    If bCellIsChange Then
                        ' Filling the subcategory unlocks the sub-transaction cell (white), and
                        ' emptying it locks that cell (beige). Nature stays locked either way.
                        If e.ColumnIndex = .Columns("Fin_Notes_SubCategory_Code").Index Then
                            If .Rows(e.RowIndex).Cells("Fin_Notes_SubCategory_Code").Value <> "" Then
                                .Rows(e.RowIndex).Cells("Fin_Notes_SubTranx_Code").ReadOnly = False
                                .Rows(e.RowIndex).Cells("Fin_Notes_SubTranx_Code").Style.BackColor = Color.White
                            Else
                                .Rows(e.RowIndex).Cells("Fin_Notes_SubTranx_Code").ReadOnly = True
                                .Rows(e.RowIndex).Cells("Fin_Notes_SubTranx_Code").Style.BackColor = Color.Beige
                            End If
                            .Rows(e.RowIndex).Cells("Nature").ReadOnly = True
                            .Rows(e.RowIndex).Cells("Nature").Style.BackColor = Color.Beige
                        End If
                        If e.ColumnIndex = .Columns("Fin_Notes_SubTranx_Code").Index Then
                            ' A filled sub-transaction sets Nature's value and Tag to "-"; an
                            ' empty one only keeps Nature locked.
                            If .Rows(e.RowIndex).Cells("Fin_Notes_SubTranx_Code").Value <> "" Then
                                .Rows(e.RowIndex).Cells("Nature").Value = "-"
                                .Rows(e.RowIndex).Cells("Nature").Tag = "-"
                                .Rows(e.RowIndex).Cells("Nature").ReadOnly = True
                                .Rows(e.RowIndex).Cells("Nature").Style.BackColor = Color.Beige
                            Else
                                .Rows(e.RowIndex).Cells("Nature").ReadOnly = True
                                .Rows(e.RowIndex).Cells("Nature").Style.BackColor = Color.Beige
                            End If
                        End If
                        ' The helper then works on the edited cell, and the flag is cleared so
                        ' later leaves do nothing until another value changes.
                        pclsMNTFSSubGrExportNature.gf_GetChartOfAccDesc(dgvDetails, e.ColumnIndex, e.RowIndex)
                        bCellIsChange = False
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub dgvDetails_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellLeave
        ' Leaving a cell reruns the end-edit logic; after a real edit the second call does nothing
        ' because bCellIsChange is already cleared.
        dgvDetails_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        ' Dirty is set for every cell change, even during loads, and the loaders reset it
        ' afterward.
        mblnDirty = Modified.Yes

        With dgvDetails
            ' Only changes made outside loads count. The check reads the first selected cell
            ' rather than e.ColumnIndex.
            If bIsLoadForm = False Then
                With .SelectedCells
                    If .Item(0).ColumnIndex = 0 Or .Item(0).ColumnIndex = 1 Then
                        If .Item(0).Value <> "" Then
                            bCellIsChange = True
                        End If
                    End If
                End With
            End If
        End With
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Skipped while the Close button runs, since that handler does its own prompt.
        If iClickTime = 1 Then
            Exit Sub
        End If

        ' Acts only when the tab strip has focus, that is when the user is switching tabs. A Yes
        ' result saves through Save & New, and any other result clears and reinitializes the form.
        If tabInfomation.Focused = True Then
            If gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                pclsMNTFSSubGrExportNature.gf_ClearForm(Me)
                ClearForm()
                bIsLoadForm = True
                pclsMNTFSSubGrExportNature.gf_IntializeForm(dgvSummary, cboTemplate, cboNTFSConversion, dgvDetails)
                bIsLoadForm = False
                mblnDirty = Modified.No
                iDeleteDirty = 0
            End If
            mblnDirty = Modified.No
        End If
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Clicking the summary tab (index 0) discards the details and reinitializes, so the
        ' details tab starts blank until a record is opened. Any other tab only focuses the code
        ' field.
        If tabInfomation.SelectedIndex = 0 Then
            ClearForm()
            bIsLoadForm = True
            pclsMNTFSSubGrExportNature.gf_IntializeForm(dgvSummary, cboTemplate, cboNTFSConversion, dgvDetails)
            bIsLoadForm = False
            mblnDirty = Modified.No
            iDeleteDirty = 0
        Else
            txtNTAJournalRuleCode.Focus()
            mblnDirty = Modified.No
        End If
    End Sub

    'Save Button
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMNTFSSubGrExportNature
            ' Runs the permission check, then validation (errors go through objError), then the
            ' save. The form closes only if the save returns True.
            If .gf_ValidateUserSecurities(True) = False Then
                Exit Sub
            End If
            If .gf_Validate(objError, txtNTAJournalRuleCode, txtDescription, cboTemplate, _
                            cboNTFSConversion, sFinCode, dgvDetails) = False Then
                Exit Sub
            End If
            If .gf_SaveRecord(sFinCode, txtNTAJournalRuleCode, txtDescription, cboTemplate, cboNTFSConversion, dgvDetails, Me.Name) Then
                mblnDirty = Modified.No
                Me.Close()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same checks as Save &amp; Close, but on success the form is cleared and reinitialized for a
    ''' new entry. tabpDetails_Leave also calls this when the user chooses to save.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsMNTFSSubGrExportNature
            If .gf_ValidateUserSecurities(True) = False Then
                Exit Sub
            End If
            If .gf_Validate(objError, txtNTAJournalRuleCode, txtDescription, cboTemplate, _
                        cboNTFSConversion, sFinCode, dgvDetails) = False Then
                Exit Sub
            End If
            If .gf_SaveRecord(sFinCode, txtNTAJournalRuleCode, txtDescription, cboTemplate, cboNTFSConversion, dgvDetails, Me.Name) Then
                ClearForm()
                bIsLoadForm = True
                pclsMNTFSSubGrExportNature.gf_IntializeForm(dgvSummary, cboTemplate, cboNTFSConversion, dgvDetails)
                bIsLoadForm = False
                mblnDirty = Modified.No
                txtNTAJournalRuleCode.Focus()
            End If
        End With
    End Sub

    'Delete Button
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMNTFSSubGrExportNature
            ' The security check gets False here, while the save paths pass True.
            If .gf_ValidateUserSecurities(False) = False Then
                Exit Sub
            End If
            ' The delete runs only on a Yes result. gf_DeleteInfo receives iDeleteDirty, which is
            ' 1 only after a record has been retrieved.
            If gf_DeleteInfo(iDeleteDirty, False) = Windows.Forms.DialogResult.Yes Then
                If .gf_DeleteRecord(sFinCode, 0, True, True, Me.Name) Then
                    ClearForm()
                    bIsLoadForm = True
                    pclsMNTFSSubGrExportNature.gf_IntializeForm(dgvSummary, cboTemplate, cboNTFSConversion, dgvDetails)
                    bIsLoadForm = False
                    iDeleteDirty = 0
                    mblnDirty = Modified.No
                    ' After a delete the user is sent back to the summary tab.
                    tabInfomation.SelectTab("tabpSummary")
                    txtNTAJournalRuleCode.Focus()
                End If
            End If
        End With
    End Sub

    'Close Button
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1

        ' A Yes result saves through Save & Close, and No clears the dirty flag. Any other result
        ' leaves the state unchanged.
        Dim lResult As Windows.Forms.DialogResult = gf_CloseForm(Me, mblnDirty)
        If lResult = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf lResult = Windows.Forms.DialogResult.No Then
            mblnDirty = Modified.No
        End If

        iClickTime = 0
    End Sub

    'Navigate Down
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsMNTFSSubGrExportNature
            ' On Yes the current record is validated and saved first, and the move happens only
            ' after a successful save. Any other result moves without saving.
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = False Then
                    Exit Sub
                End If
                If .gf_Validate(objError, txtNTAJournalRuleCode, txtDescription, cboTemplate, _
                              cboNTFSConversion, sFinCode, dgvDetails) = False Then
                    Exit Sub
                End If
                If .gf_SaveRecord(sFinCode, txtNTAJournalRuleCode, txtDescription, cboTemplate, cboNTFSConversion, dgvDetails, Me.Name) Then
                    ClearForm()
                    bIsLoadForm = True
                    pclsMNTFSSubGrExportNature.gf_IntializeForm(dgvSummary, cboTemplate, cboNTFSConversion, dgvDetails)
                    bIsLoadForm = False
                    NavigateDown()
                    txtNTAJournalRuleCode.Focus()
                End If
            Else
                NavigateDown()
                txtNTAJournalRuleCode.Focus()
            End If
        End With
    End Sub

    'Navigate Up
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsMNTFSSubGrExportNature
            ' Mirrors the Down handler but steps to the previous summary row.
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) = False Then
                    Exit Sub
                End If
                If .gf_Validate(objError, txtNTAJournalRuleCode, txtDescription, cboTemplate, _
                               cboNTFSConversion, sFinCode, dgvDetails) = False Then
                    Exit Sub
                End If
                If .gf_SaveRecord(sFinCode, txtNTAJournalRuleCode, txtDescription, cboTemplate, cboNTFSConversion, dgvDetails, Me.Name) Then
                    ClearForm()
                    bIsLoadForm = True
                    pclsMNTFSSubGrExportNature.gf_IntializeForm(dgvSummary, cboTemplate, cboNTFSConversion, dgvDetails)
                    bIsLoadForm = False
                    NavigateUp()
                    txtNTAJournalRuleCode.Focus()
                End If
            Else
                NavigateUp()
                txtNTAJournalRuleCode.Focus()
            End If
        End With
    End Sub

    Private Sub NavigateUp()     'Function that navigate record up
        Try
            ' Nothing happens at the first row. For example, iCurRow 3 loads row 2's key, and
            ' iCurRow becomes 2 only after the retrieval succeeds.
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_Notes_Export_Nature_Code").Value
                bIsLoadForm = True
                'Retrieve Form Data
                RetrieveFormData()
                bIsLoadForm = False
                mblnDirty = Modified.No
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            ' If retrieval throws, both load flags are dropped so later edits register again;
            ' iCurRow is left unchanged.
            bRetrieveRecords = False
            bIsLoadForm = False
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub NavigateDown()
        Try
            ' For example, with 5 summary rows a move is allowed only from index 0 to 3; at index
            ' 4 nothing happens.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_Notes_Export_Nature_Code").Value
                bIsLoadForm = True
                'Retrieve Form Data
                RetrieveFormData()
                bIsLoadForm = False
                mblnDirty = Modified.No
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            bRetrieveRecords = False
            bIsLoadForm = False
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub RetrieveFormData()
        ' Held True during retrieval, so a template TextChanged raised while the fields are filled
        ' does not drop bIsLoadForm mid-load.
        bRetrieveRecords = True
        pclsMNTFSSubGrExportNature.gf_RetrieveRecord(sFinCode, txtNTAJournalRuleCode, txtDescription, cboTemplate, cboNTFSConversion, dgvDetails)
        bRetrieveRecords = False
        ' Set after retrieval because the template change handler resets it to 0.
        iDeleteDirty = 1
    End Sub

    ''' <summary>
    ''' Shared by the code, description and conversion fields. cboTemplate has its own handler
    ''' because it also refreshes the detail grid.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNTAJournalRuleCode.TextChanged, txtDescription.TextChanged, cboNTFSConversion.TextChanged
        mblnDirty = Modified.Yes
        objError.Clear()
    End Sub
End Class
