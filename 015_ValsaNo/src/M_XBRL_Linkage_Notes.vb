' A data-entry form for maintaining XBRL linkage records for notes: a summary grid lists records
' by code, and a details tab edits one record. The toolbar Up and Down buttons can validate and
' save the current record through clsMXBRLLinkageNotes before stepping to the neighbouring summary
' row. RetrieveFormData loads that row's record into the controls. The handlers share sFinCode
' (the loaded code), iCurRow (its summary row), mblnDirty (unsaved edits) and bIsLoadForm. While
' bIsLoadForm is True, the disable-category checkbox skips its grid reset during programmatic
' fills.
Imports DrateTix
Imports FMergeBusiness
Imports RalviRel
Imports FMerge
Imports FMergeException

Partial Public Class M_XBRL_Linkage_Notes
    Inherits DrateTix.bsForm

    ''' <summary>
    ''' Used here only for the user-rights check, the XBRL set check on tab change and filling the
    ''' default value type.
    ''' </summary>
    Private pclsMXBRLLinkageCOA As clsMXBRLLinkageCOA
    Private pclsMXBRLLinkageNotes As clsMXBRLLinkageNotes
    ''' <summary>
    ''' Passed to gf_NavigateRecord and gf_CloseForm, which decide from it whether to ask the user
    ''' about saving.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    ''' <summary>
    ''' Linkage code of the record shown in the details tab, read from the Fin_XBRL_LinkageCode cell
    ''' of a summary row and passed to validate, save and retrieve.
    ''' </summary>
    Private sFinCode As String
    ''' <summary>
    ''' Set to 1 after a record loads through navigation and to 0 when the form is cleared for a new
    ''' entry.
    ''' </summary>
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' When this equals 1, leaving the details tab skips the save prompt entirely.
    ''' </summary>
    Private iClickTime As Integer
    ''' <summary>
    ''' Row index in dgvSummary.dgvData of the loaded record; NavigateUp and NavigateDown move it by
    ''' one only after a successful load.
    ''' </summary>
    Private iCurRow As Integer
    Private objErrorProvider As ErrorProvider
    ''' <summary>
    ''' True while the code itself fills or clears controls, so change handlers can tell user edits
    ''' from loads.
    ''' </summary>
    Private bIsLoadForm As Boolean

    Public WithEvents tabXBRL As System.Windows.Forms.TabControl
    Friend WithEvents TabLinkage As System.Windows.Forms.TabPage
    Friend WithEvents dgvCategory As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblEntityCategory As System.Windows.Forms.Label
    Friend WithEvents cboObreRixSource As DrateTix.FMerge_LookUp
    Public WithEvents txtDesc As DrateTix.FMerge_TextBox
    Public WithEvents txtCode As DrateTix.FMerge_TextBox
    Public WithEvents cboTemplate As DrateTix.FMerge_LookUp
    Public WithEvents cboNTFSSubCategory As DrateTix.FMerge_LookUp
    Public WithEvents cboNotesMainCategory As DrateTix.FMerge_LookUp
    Friend WithEvents cboXBRLSet As DrateTix.FMerge_LookUp
    Friend WithEvents cboXBRLItem As DrateTix.FMerge_LookUp
    Friend WithEvents txtElementText As DrateTix.FMerge_TextBox
    Friend WithEvents txtElementID As DrateTix.FMerge_TextBox
    Friend WithEvents cboXBRLSection As DrateTix.FMerge_LookUp
    Public WithEvents cboValueType As DrateTix.FMerge_LookUp
    Public WithEvents cboNature As DrateTix.FMerge_LookUp
    Friend WithEvents txtColElementText As DrateTix.FMerge_TextBox
    Friend WithEvents cboXBRLCategory As DrateTix.FMerge_LookUp
    Friend WithEvents cboXBRLWorksheet As DrateTix.FMerge_LookUp
    Public WithEvents cboNTFSSubTransFrom As DrateTix.FMerge_LookUp
    Public WithEvents cboNTFSMainTransaction As DrateTix.FMerge_LookUp
    Public WithEvents cboNTFSSubTransTo As DrateTix.FMerge_LookUp
    Friend WithEvents dgvItem As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblEntityItem As System.Windows.Forms.Label
    Friend WithEvents chkDisableXBRLCat As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotDefaultValueType As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Saves only when gf_NavigateRecord answers Yes and the rights check, validation and save all
    ''' pass; any failure stays on the current record. Any other answer moves down without saving.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsMXBRLLinkageNotes
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                'to check the user have the right for Insert/Update/Delete the data
                If pclsMXBRLLinkageCOA.gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(objErrorProvider, Me.txtCode, Me.txtDesc, sFinCode, Me.cboObreRixSource, Me.tabXBRL, Me.cboTemplate, Me.cboXBRLSet, Me.cboNotesMainCategory, Me.cboNTFSSubCategory, Me.chkDisableXBRLCat, Me.cboXBRLWorksheet, Me.cboXBRLCategory, Me.cboNTFSMainTransaction, Me.cboNTFSSubTransFrom, Me.cboNTFSSubTransTo, Me.cboXBRLSection, Me.cboXBRLItem, chkNotDefaultValueType, cboValueType, dgvCategory, lblEntityCategory, dgvItem, lblEntityItem) Then
                        If .gf_SaveRecord(sFinCode, Me.txtCode, Me.txtDesc, Me.cboObreRixSource, Me.cboTemplate, Me.cboNTFSSubCategory, Me.chkDisableXBRLCat, Me.cboXBRLCategory, Me.cboNTFSSubTransFrom, Me.cboNTFSSubTransTo, Me.cboXBRLItem, Me.cboNature, chkNotDefaultValueType, Me.cboValueType, Me.dgvCategory, dgvItem, Me.Name) Then
                            ' Clearing and refilling controls raises change events, and the flag
                            ' keeps the checkbox handler from resetting the category grid
                            ' meanwhile.
                            Me.bIsLoadForm = True
                            pclsMXBRLLinkageNotes.gf_ClearForm(Me)
                            gs_ClearForm()
                            ' The summary grid is reloaded so the saved record appears in it
                            ' before moving to the next row.
                            pclsMXBRLLinkageNotes.gf_IntializeForm(Me.dgvSummary, Me.cboObreRixSource, Me.cboTemplate, Me.cboXBRLSet, Me.cboNature, dgvItem, cboValueType, Me.dgvCategory)
                            Me.bIsLoadForm = False
                            Me.NavigateDown()
                        End If
                    End If
                End If
            Else
                Me.NavigateDown()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same save-then-move sequence as the Down button, ending in NavigateUp instead.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsMXBRLLinkageNotes
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                'to check the user have the right for Insert/Update/Delete the data
                If pclsMXBRLLinkageCOA.gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(objErrorProvider, Me.txtCode, Me.txtDesc, sFinCode, Me.cboObreRixSource, Me.tabXBRL, Me.cboTemplate, Me.cboXBRLSet, Me.cboNotesMainCategory, Me.cboNTFSSubCategory, Me.chkDisableXBRLCat, Me.cboXBRLWorksheet, Me.cboXBRLCategory, Me.cboNTFSMainTransaction, Me.cboNTFSSubTransFrom, Me.cboNTFSSubTransTo, Me.cboXBRLSection, Me.cboXBRLItem, chkNotDefaultValueType, Me.cboValueType, dgvCategory, lblEntityCategory, dgvItem, lblEntityItem) Then
                        If .gf_SaveRecord(sFinCode, Me.txtCode, Me.txtDesc, Me.cboObreRixSource, Me.cboTemplate, Me.cboNTFSSubCategory, Me.chkDisableXBRLCat, Me.cboXBRLCategory, Me.cboNTFSSubTransFrom, Me.cboNTFSSubTransTo, Me.cboXBRLItem, Me.cboNature, chkNotDefaultValueType, Me.cboValueType, Me.dgvCategory, dgvItem, Me.Name) Then
                            Me.bIsLoadForm = True
                            pclsMXBRLLinkageNotes.gf_ClearForm(Me)
                            gs_ClearForm()
                            pclsMXBRLLinkageNotes.gf_IntializeForm(Me.dgvSummary, Me.cboObreRixSource, Me.cboTemplate, Me.cboXBRLSet, Me.cboNature, dgvItem, cboValueType, Me.dgvCategory)
                            Me.bIsLoadForm = False
                            Me.NavigateUp()
                        End If
                    End If
                End If
            Else
                Me.NavigateUp()
            End If
        End With
    End Sub

    Private Sub NavigateUp()
        Dim sPrevCode As String = sFinCode
        Try
            ' iCurRow indexes dgvSummary rows, so moving up needs a row above. Any exception is
            ' reported, sFinCode is put back and iCurRow changes only after the load finishes, so
            ' a failed load keeps the old position.
            If iCurRow > 0 Then
                ' Example: with iCurRow 3 this reads the code from row 2, and iCurRow becomes 2
                ' only if that record loads.
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_XBRL_LinkageCode").Value
                bIsLoadForm = True
                If Not RetrieveFormData() Then
                    sFinCode = sPrevCode
                    bIsLoadForm = False
                    Exit Sub
                End If
                bIsLoadForm = False
                ' Loading fills the text boxes and lookups, whose TextChanged events set mblnDirty
                ' True, so the flag is reset afterwards to mark the freshly loaded record as
                ' unchanged.
                iDeleteDirty = 1
                mblnDirty = clsData.Modified.False
                iCurRow -= 1
            End If
        Catch ex As Exception
            sFinCode = sPrevCode
            bIsLoadForm = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Dim sPrevCode As String = sFinCode
        Try
            ' Example: with 5 summary rows (indices 0 to 4) and iCurRow 4, the test 4 < 4 fails
            ' and nothing happens. With no rows, Count - 1 is -1 and the test also fails for
            ' iCurRow 0. Errors are handled as in NavigateUp.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_XBRL_LinkageCode").Value
                bIsLoadForm = True
                If Not RetrieveFormData() Then
                    sFinCode = sPrevCode
                    bIsLoadForm = False
                    Exit Sub
                End If
                bIsLoadForm = False
                iDeleteDirty = 1
                mblnDirty = clsData.Modified.False
                iCurRow += 1
            End If
        Catch ex As Exception
            sFinCode = sPrevCode
            bIsLoadForm = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Any edit to these controls marks the record unsaved and clears earlier validation marks.
    ''' This also fires during programmatic loads, which is why load paths reset mblnDirty
    ''' afterwards.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDesc.TextChanged, txtCode.TextChanged, cboNTFSSubTransTo.TextChanged, cboNTFSSubTransFrom.TextChanged, cboValueType.TextChanged, cboNature.TextChanged, cboNTFSSubCategory.TextChanged
        mblnDirty = clsData.Modified.True
        objErrorProvider.Clear()
    End Sub

    Private Sub chkDisableXBRLCat_CheckedChanged(sender As Object, e As EventArgs) Handles chkDisableXBRLCat.CheckedChanged

        mblnDirty = clsData.Modified.True
        objErrorProvider.Clear()

        ' The flag is raised during this block so that events raised by reinitialising the grid do
        ' not re-enter it. During a load the block is skipped, and RetrieveFormData sets the
        ' grid's Enabled state itself.
        If bIsLoadForm = False Then
            bIsLoadForm = True

            If chkDisableXBRLCat.Checked = True Then
                'for Clear the full Grid and Reset the DataSource while checkbox is checked.
                'Grid for Category/Format Information
                pclsMXBRLLinkageNotes.gf_initializedgvCol(dgvCategory)
                dgvCategory.Enabled = False

            Else
                dgvCategory.Enabled = True
            End If

            bIsLoadForm = False
        End If

        ' This part runs even during loads. Checked clears the worksheet lookup. Unchecked with an
        ' XBRL set chosen re-enables the lookup and refills it from the set and source. Unchecked
        ' with a blank set leaves the lookup unchanged.
        If chkDisableXBRLCat.Checked = True Then
            gs_ClearWorksheet()
        ElseIf cboXBRLSet.Text.Trim <> "" Then
            cboXBRLWorksheet.Enabled = True
            pclsMXBRLLinkageNotes.gf_IntializeWorksheet(Me.cboXBRLWorksheet, Me.cboXBRLSet, Me.cboObreRixSource)
        End If
    End Sub

    ''' <summary>
    ''' Checked lets the user pick a value type. Unchecked clears it and refills the default for the
    ''' chosen XBRL item, or leaves it empty when no item is chosen. Any exception in this handler
    ''' is ignored.
    ''' </summary>
    Private Sub chkNotDefaultValueType_CheckedChanged(sender As Object, e As EventArgs) Handles chkNotDefaultValueType.CheckedChanged
        Try
            mblnDirty = clsData.Modified.True
            objErrorProvider.Clear()

            If chkNotDefaultValueType.Checked = True Then
                cboValueType.Enabled = True
            Else
                gs_ClearValueType()

                If cboXBRLItem.Text.Trim <> "" Then
                    pclsMXBRLLinkageCOA.gf_IntializeValueTypeDefault(Me.cboValueType, Me.cboXBRLItem)
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    'On Select Tab Pane we view that there not something wrong we check it.
    Private Sub tabXBRL_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabXBRL.SelectedIndexChanged
        'XBRL Integration
        'Disabled Only select linkage tab after that user able to switch to another tab
        If tabXBRL.SelectedIndex = 1 Or tabXBRL.SelectedIndex = 2 Then
            ' Switching to tab 1 or 2 runs the XBRL set check, which receives the tab control and
            ' the "TabLinkage" name. Nothing else happens here whichever result it returns.
            If pclsMXBRLLinkageCOA.gf_ValidateXBRLSet(objErrorProvider, Me.cboXBRLSet, Me.tabXBRL, "TabLinkage") = False Then
                Exit Sub

            End If
        End If
    End Sub

    Private Function RetrieveFormData() As Boolean
        With pclsMXBRLLinkageNotes
            ' The function's result is gf_RetrieveRecord's result. The steps below run whether or
            ' not it succeeded.
            RetrieveFormData = .gf_RetrieveRecord(sFinCode, Me.txtCode, Me.txtDesc, Me.cboObreRixSource, Me.cboTemplate, Me.cboXBRLSet, Me.cboNotesMainCategory, Me.cboNTFSSubCategory, Me.chkDisableXBRLCat, Me.cboXBRLWorksheet, Me.cboXBRLCategory, Me.txtColElementText, Me.cboNTFSMainTransaction, Me.cboNTFSSubTransFrom, Me.cboNTFSSubTransTo, Me.cboXBRLSection, Me.cboXBRLItem, Me.txtElementID, Me.txtElementText, Me.cboNature, Me.chkNotDefaultValueType, Me.cboValueType, Me.dgvCategory, dgvItem)

            ' Callers set bIsLoadForm before loading, so the checkbox handler skips enabling the
            ' grid; the Enabled state is therefore set here from the loaded checkbox value.
            If chkDisableXBRLCat.Checked = True Then
                dgvCategory.Enabled = False
            Else
                dgvCategory.Enabled = True
            End If

            ' Every load ends on the linkage tab with focus on the code box.
            Me.txtCode.Focus()
            Me.tabXBRL.SelectTab("TabLinkage")
        End With
    End Function

    'We used to if user want to see new data.
    Private Sub TabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        With pclsMXBRLLinkageNotes
            ' Index 0 is the summary tab. Going there discards unsaved detail edits without
            ' asking, reloads the summary grid and lookups, and clears the dirty and delete flags.
            ' Any other tab just shows the linkage tab unchanged.
            If (tabInfomation.SelectedIndex = 0) Then
                Me.bIsLoadForm = True
                gs_ClearForm()
                pclsMXBRLLinkageNotes.gf_ClearForm(Me)
                pclsMXBRLLinkageNotes.gf_IntializeForm(Me.dgvSummary, cboObreRixSource, cboTemplate, cboXBRLSet, cboNature, dgvItem, cboValueType, dgvCategory)

                objErrorProvider.Clear()
                mblnDirty = clsData.Modified.False
                iDeleteDirty = 0
                bIsLoadForm = False
            Else
                Me.txtCode.Focus()
                Me.tabXBRL.SelectTab("TabLinkage")
                mblnDirty = clsData.Modified.False
            End If
        End With
    End Sub

    'On Leave some one enter some data then we check that data.
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' The save prompt only appears when focus moves from the details tab onto the tab strip
        ' and iClickTime is not 1.
        If iClickTime = 1 Then
            'for Insert new record and close form have same conditions
        ElseIf tabInfomation.Focused Then
            ' A Yes answer hands over to the save-and-new handler. Any other answer discards the
            ' edits and resets the form to a blank new entry with the summary reloaded.
            If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                With pclsMXBRLLinkageNotes
                    Me.bIsLoadForm = True
                    pclsMXBRLLinkageNotes.gf_ClearForm(Me)
                    gs_ClearForm()

                    pclsMXBRLLinkageNotes.gf_IntializeForm(Me.dgvSummary, cboObreRixSource, cboTemplate, cboXBRLSet, cboNature, dgvItem, cboValueType, dgvCategory)
                    objErrorProvider.Clear()
                    mblnDirty = clsData.Modified.False
                    Me.txtCode.Focus()
                    Me.bIsLoadForm = False
                    iDeleteDirty = 0
                End With
            End If
        End If
    End Sub

End Class
