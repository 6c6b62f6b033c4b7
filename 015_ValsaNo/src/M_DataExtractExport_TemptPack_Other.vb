' A Windows form for browsing and maintaining records. Each record has a code, a description and a
' setup grid of rows that can be selected. Double-clicking a row in the summary grid loads that
' record into the details tab, and the Up and Down toolbar buttons then step to neighbouring
' summary rows. The handlers share several fields: sFinCode is the current record code and is
' empty for a new record, iCurRow is that record's row in the summary grid, mblnDirty tracks
' unsaved edits, and bIsLoadForm is raised while the form is filled by code. Each save path
' (toolbar save, save-and-new, save-and-navigate) runs the security check, then validation, then
' the save, and stops at the first one that fails.
Imports FMergeBusiness.clsData
Public Class M_DataExtractExport_TemptPack_Other

    'Instance of the business class mapped to this form
    Private pclsDataExtractExportTemptPack As New clsDataExtractExportTemptPack
    ''' <summary>
    ''' Read by gf_CloseForm and gf_NavigateRecord to decide whether to ask about unsaved edits.
    ''' Typing, grid edits and select-all set it to Modified, and loads, saves and resets set it
    ''' back to Unchange.
    ''' </summary>
    Private mblnDirty As Modified
    ''' <summary>
    ''' The code of the record shown in the details tab, or an empty string while the form is in
    ''' new-record state. It is passed to the validate, save, delete and initialize calls and to
    ''' gf_initializeSetup.
    ''' </summary>
    Private sFinCode As String
    ''' <summary>
    ''' Set to 1 once a record has been loaded from the summary grid and to 0 after a reset. It is
    ''' passed to gf_DeleteInfo.
    ''' </summary>
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' Set to 1 only while the Close toolbar handler runs. tabpDetails_Leave returns at once while
    ''' it is 1, so focus changes caused by the close prompt do not start a second prompt.
    ''' </summary>
    Private iClickTime As Integer
    ''' <summary>
    ''' Row index in the summary grid of the loaded record. It starts at 0, and NavigateUp and
    ''' NavigateDown move one step from it.
    ''' </summary>
    Private iCurRow As Integer
    ''' <summary>
    ''' Shared with gf_Validate, and cleared whenever the text, the tab or select-all changes.
    ''' </summary>
    Private objErrorProvider As New System.Windows.Forms.ErrorProvider

    'Control when the form is load not to fire event tab_lost_focus, tab_gotfocus, text_change, cell value change
    Private bIsLoadForm As Boolean


    ''' <summary>
    ''' Puts one blank row back if the setup grid was emptied. Exceptions are swallowed so closing
    ''' never fails here.
    ''' </summary>
    Private Sub M_DataExtractExport_TemptPack_Other_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            'Add 1 row in datagridview dgvSetup if datagridview dgvSetup is empty
            'when user add 1 row and exit without save that record
            If dgvSetup.Rows.Count = 0 Then dgvSetup.Rows.Add()
        Catch ex As Exception

        End Try
    End Sub

    'Event Load form 
    Private Sub M_DataExtractExport_TemptPack_Other_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' View rights are checked before the form is initialized. If they fail, the form
            ' closes from within Load.
            Dim bValidate As Boolean = gf_ValidateAllowViewForm("DataExtractExpSetup", UserGroupId, False)
            ' If view rights fail, the form closes and Load exits before any grid is initialized.
            If Not bValidate Then
                Me.Close()
                Exit Sub
            End If
            'Set IsLoadForm to True
            bIsLoadForm = True
            ' An empty code makes the initialize call build the form in new-record state.
            sFinCode = ""
            chkShowAll.Checked = False
            chkSelectAll.Checked = False
            'Set validate securities before user press button add
            'If user not have right for add then button add will be disable
            pclsDataExtractExportTemptPack.gf_IntializeForm(dgvSummary, dgvSetup, sFinCode, chkShowAll, "20000", "200, 220")
            ' Marked clean after initialization so the values filled in by the form itself do not
            ' count as edits.
            mblnDirty = Modified.No
            'IsLoadForm is False
            bIsLoadForm = False
        Catch ex As Exception
            ' Errors go to the global handler and the form stays open.
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

#Region "dgvSubCategory event"

    Private Sub dgvSubCategory_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSetup.CellValueChanged
        ' Any setup grid cell change marks the record dirty, including changes made while
        ' bIsLoadForm is True. This is why the load paths reset mblnDirty afterwards.
        mblnDirty = Modified.Modified
        If bIsLoadForm = False Then
            If e.RowIndex <> -1 Then
                If dgvSetup.SelectedCells.Count > 0 Then
                End If
            End If
        End If
    End Sub
#End Region

#Region "dgvSummary event"


    '#1. get new record code from dgvSummary vb
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        'Set IsLoadForm to True
        bIsLoadForm = True
        ' Add starts a new record: the code is blanked and iDeleteDirty is 0 because nothing is
        ' loaded.
        sFinCode = ""
        iDeleteDirty = 0
        pclsDataExtractExportTemptPack.gf_ClearForm(Me)
        chkShowAll.Checked = False
        pclsDataExtractExportTemptPack.gf_IntializeForm(dgvSummary, dgvSetup, sFinCode, chkShowAll, "20000", "200, 220")
        ' Switches to the details tab and focuses the code box so entry can begin.
        tabInfomation.SelectTab("tabpDetails")
        txtCode.Focus()
        bIsLoadForm = True
        mblnDirty = Modified.Unchange
    End Sub

    '#2. get record code from dgvSummary vb 
    Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' Guards against an empty summary grid, where there is no current row to read.
        If dgvSummary.dgvData.RowCount > 0 Then
            ' Remembers the row so the Up and Down buttons step from here.
            iCurRow = dgvSummary.dgvData.CurrentRow.Index
            'Get new sFinCode
            sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_DataExtractExport_TemptPack_Code").Value
            'Retrove data from database to the form
            Call RetrieveFormData(sFinCode)
            tabInfomation.SelectTab("tabpDetails")
            ' Marks that a stored record is loaded. gf_DeleteInfo receives this value.
            iDeleteDirty = 1
            'because when retrieveData so set mblnDirty=ModifiedUnchange
            mblnDirty = Modified.Unchange
        End If
    End Sub

#End Region

#Region "setup event"

    'Event Delete
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsDataExtractExportTemptPack
            ' The delete path passes False to the security check, while every save path passes
            ' True.
            If pclsDataExtractExportTemptPack.gf_ValidateUserSecurities(False) Then
                'Call function delete infomation of database
                If gf_DeleteInfo(iDeleteDirty, False) = DialogResult.Yes Then
                    ' Deletes by the current code. Only on success does the form reset to
                    ' new-record state.
                    If pclsDataExtractExportTemptPack.gf_DeleteRecord(sFinCode, True, Me.Name) Then
                        bIsLoadForm = True
                        pclsDataExtractExportTemptPack.gf_ClearForm(Me)
                        sFinCode = ""
                        chkShowAll.Checked = False
                        chkSelectAll.Checked = False
                        pclsDataExtractExportTemptPack.gf_IntializeForm(dgvSummary, dgvSetup, sFinCode, chkShowAll, "20000", "200, 220")
                        mblnDirty = Modified.Unchange
                        iDeleteDirty = 0
                        txtCode.Focus()
                        tabInfomation.SelectTab("tabpDetails")
                        bIsLoadForm = False
                    End If
                End If
            End If
        End With
    End Sub


#End Region

#Region "Toolbar"

    'Event Save and Close
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        With pclsDataExtractExportTemptPack
            If pclsDataExtractExportTemptPack.gf_ValidateUserSecurities(True) Then
                ' Validation sees the current code, the text boxes and the setup grid, and reports
                ' problems through objErrorProvider.
                If pclsDataExtractExportTemptPack.gf_Validate(objErrorProvider, txtCode, txtDesc, sFinCode, dgvSetup, "20000") Then
                    If pclsDataExtractExportTemptPack.gf_SaveRecord(sFinCode, txtCode, txtDesc, dgvSetup, Me.Name, "20000") Then
                        ' Cleared before Close, so the form's state matches the saved record.
                        mblnDirty = Modified.Unchange
                        Me.Close()
                    End If
                End If
            End If
        End With

    End Sub

    'Event Save And New
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsDataExtractExportTemptPack
            If pclsDataExtractExportTemptPack.gf_ValidateUserSecurities(True) Then
                If pclsDataExtractExportTemptPack.gf_Validate(objErrorProvider, txtCode, txtDesc, sFinCode, dgvSetup, "20000") Then
                    If pclsDataExtractExportTemptPack.gf_SaveRecord(sFinCode, txtCode, txtDesc, dgvSetup, Me.Name, "20000") Then

                        'Set IsLoadForm to True
                        bIsLoadForm = True
                        ' After a successful save the form resets for the next new record, in the
                        ' same order as the Add handler.
                        pclsDataExtractExportTemptPack.gf_ClearForm(Me)
                        sFinCode = ""
                        iDeleteDirty = 0
                        chkShowAll.Checked = False
                        chkSelectAll.Checked = False
                        pclsDataExtractExportTemptPack.gf_IntializeForm(dgvSummary, dgvSetup, sFinCode, chkShowAll, "20000", "200, 220")
                        txtCode.Focus()
                        mblnDirty = Modified.Unchange
                        'IsLoadForm is False
                        bIsLoadForm = False
                    End If
                End If
            End If
        End With
    End Sub

    'Event Close form
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Raised for the whole prompt so tabpDetails_Leave ignores focus loss while it runs.
        iClickTime = 1
        ' Yes saves and closes, and No discards the edits. Any other result leaves the form and
        ' mblnDirty as they were.
        Dim dlgClose As DialogResult = gf_CloseForm(Me, mblnDirty)
        If dlgClose = DialogResult.Yes Then
            'If user press button yes then save and close window
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = DialogResult.No Then
            'after user press button close then set mblnModefied to false
            mblnDirty = Modified.Unchange
        End If
        ' Lowered only after the prompt and any save have finished.
        iClickTime = 0
    End Sub


    'Event navigate once down after save
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsDataExtractExportTemptPack
            ' Yes means save first, and the move happens only if security, validation and save all
            ' succeed. Any other answer moves without saving.
            If gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If pclsDataExtractExportTemptPack.gf_ValidateUserSecurities(True) Then
                    If pclsDataExtractExportTemptPack.gf_Validate(objErrorProvider, txtCode, txtDesc, sFinCode, dgvSetup, "20000") Then
                        If pclsDataExtractExportTemptPack.gf_SaveRecord(sFinCode, txtCode, txtDesc, dgvSetup, Me.Name, "20000") Then
                            'Set IsLoadForm to True
                            bIsLoadForm = True
                            pclsDataExtractExportTemptPack.gf_ClearForm(Me)
                            sFinCode = ""
                            chkShowAll.Checked = False
                            chkSelectAll.Checked = False
                            ' The form is reinitialized before NavigateDown reads the next summary
                            ' row, using the unchanged iCurRow.
                            pclsDataExtractExportTemptPack.gf_IntializeForm(dgvSummary, dgvSetup, sFinCode, chkShowAll, "20000", "200, 220")
                            'IsLoadForm is False
                            bIsLoadForm = False
                            Call NavigateDown()

                        End If
                    End If
                End If
            Else
                ' Moves without saving, and the loaded record replaces any edits.
                Call NavigateDown()
            End If
        End With
    End Sub


    'Event navigate once up after save
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsDataExtractExportTemptPack
            ' Mirrors the Down handler: Yes saves before moving, and any other answer moves
            ' straight away.
            If gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If pclsDataExtractExportTemptPack.gf_ValidateUserSecurities(True) Then
                    If pclsDataExtractExportTemptPack.gf_Validate(objErrorProvider, txtCode, txtDesc, sFinCode, dgvSetup, "20000") Then
                        If pclsDataExtractExportTemptPack.gf_SaveRecord(sFinCode, txtCode, txtDesc, dgvSetup, Me.Name, "20000") Then
                            'Set IsLoadForm to True
                            bIsLoadForm = True
                            sFinCode = ""
                            pclsDataExtractExportTemptPack.gf_ClearForm(Me)
                            chkShowAll.Checked = False
                            chkSelectAll.Checked = False
                            pclsDataExtractExportTemptPack.gf_IntializeForm(dgvSummary, dgvSetup, sFinCode, chkShowAll, "20000", "200, 220")
                            'IsLoadForm is False
                            bIsLoadForm = False
                            Call NavigateUp()
                        End If
                    End If
                End If
            Else
                ' Moves up without saving, discarding edits.
                Call NavigateUp()
            End If
        End With
    End Sub

#End Region

#Region "function"

    'Navigate once up
    Private Sub NavigateUp()
        Try
            ' At row 0 nothing happens. For example, with iCurRow = 1, row 0 is loaded and iCurRow
            ' becomes 0.
            If iCurRow > 0 Then
                'Get new sFinCode
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_DataExtractExport_TemptPack_Code").Value
                'Retrove data from database to the form
                RetrieveFormData(sFinCode)
                iDeleteDirty = 1
                'because when retrieveData so set mblnDirty=ModifiedUnchange
                mblnDirty = Modified.Unchange
                ' The index changes only after the record has loaded, so a failed load leaves it
                ' pointing at the previous row.
                iCurRow -= 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    'Navigate once down
    Private Sub NavigateDown()
        Try
            ' For example, with 4 summary rows, iCurRow = 3 does not move, while iCurRow = 2 loads
            ' row 3.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                'Get new sFinCode
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_DataExtractExport_TemptPack_Code").Value
                'Retrove data from database to the form
                RetrieveFormData(sFinCode)
                iDeleteDirty = 1
                'because when retrieveData so set mblnDirty=ModifiedUnchange
                mblnDirty = Modified.Unchange
                ' As in NavigateUp, the index is advanced only after a successful retrieve.
                iCurRow += 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged, txtDesc.TextChanged
        ' This does not check bIsLoadForm, so code that fills the text boxes also marks the record
        ' dirty. Every loader resets mblnDirty afterwards.
        mblnDirty = Modified.Modified
        objErrorProvider.Clear()
    End Sub

    'Function RetrieveFormData data from database to the form
    Private Sub RetrieveFormData(ByRef sRetrieveCode As String)
        'Set IsLoadForm to True
        bIsLoadForm = True
        ' Unchecking fires chkShowAll_CheckedChanged, which rebuilds the setup grid for
        ' sRetrieveCode, because callers set sFinCode before calling.
        chkShowAll.Checked = False
        ' Fills the code, the description and the setup grid for sRetrieveCode, and may change
        ' chkShowAll.
        pclsDataExtractExportTemptPack.gf_RetrieveRecord(sRetrieveCode, txtCode, txtDesc, dgvSetup, chkShowAll, "200, 220")
        txtCode.Focus()
        'IsLoadForm is False
        bIsLoadForm = False
    End Sub

#End Region

    'Event when click from tab default to tab detail
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Clicking the tab strip while the first tab is selected discards the details and returns
        ' to new-record state.
        If tabInfomation.SelectedIndex = 0 Then
            sFinCode = ""
            bIsLoadForm = True

            With pclsDataExtractExportTemptPack
                .gf_ClearForm(Me)
                chkShowAll.Checked = False
                chkSelectAll.Checked = False
                .gf_IntializeForm(dgvSummary, dgvSetup, sFinCode, chkShowAll, "20000", "200, 220")
            End With

            bIsLoadForm = False
            objErrorProvider.Clear()
            mblnDirty = Modified.Unchange
            ' Resets iDeleteDirty to 0 now that no stored record is loaded.
            iDeleteDirty = 0
        Else
            ' Any other tab only focuses the code box and marks the form clean.
            txtCode.Focus()
            mblnDirty = Modified.Unchange
        End If
    End Sub

    'Event when click tab details and focus out
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Skipped while the Close handler's prompt is running.
        If iClickTime = 1 Then
            Exit Sub
        End If

        ' Acts only when the tab strip itself has focus, meaning the user clicked a tab header.
        ' Yes saves through the save-and-new path, and any other answer discards and resets.
        If tabInfomation.Focused = True Then
            If gf_CloseForm(mblnDirty) = DialogResult.Yes Then
                Call tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                'Set IsLoadForm to True
                bIsLoadForm = True
                With pclsDataExtractExportTemptPack
                    .gf_ClearForm(Me)
                    sFinCode = ""
                    chkShowAll.Checked = False
                    chkSelectAll.Checked = False
                    .gf_IntializeForm(dgvSummary, dgvSetup, sFinCode, chkShowAll, "20000", "200, 220")
                    objErrorProvider.Clear()
                    mblnDirty = Modified.Unchange
                    txtCode.Focus()
                    iDeleteDirty = 0
                End With
                'IsLoadForm is Fasle
                bIsLoadForm = False
            End If
        End If
    End Sub

    'Event hidden row
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        ' Also fires for changes made by code. Reset paths blank sFinCode before unchecking this
        ' box, so the rebuilt setup grid uses the new empty code.
        pclsDataExtractExportTemptPack.gf_initializeSetup(dgvSetup, sFinCode, chkShowAll)
    End Sub


    Private Sub chkSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckedChanged
        Try
            ' Toggling select-all counts as an edit and clears validation marks.
            mblnDirty = Modified.Modified
            objErrorProvider.Clear()
            If dgvSetup.Rows.Count > 0 Then
                For iRow As Integer = 0 To dgvSetup.Rows.Count - 1 Step 1
                    ' Each assignment raises dgvSetup.CellValueChanged, which also sets mblnDirty.
                    dgvSetup.Rows(iRow).Cells("Select").Value = chkSelectAll.Checked
                Next
            End If
            ' Show-all follows select-all. If the box already matched, no CheckedChanged fires, so
            ' the explicit call below still rebuilds the grid.
            If chkSelectAll.Checked = True Then
                chkShowAll.Checked = True
            Else
                chkShowAll.Checked = False
            End If
            ' The setup grid may be rebuilt twice: once from the chkShowAll handler and once here.
            ' Exceptions in this handler are swallowed.
            pclsDataExtractExportTemptPack.gf_initializeSetup(dgvSetup, sFinCode, chkShowAll)
        Catch ex As Exception

        End Try
    End Sub

End Class
