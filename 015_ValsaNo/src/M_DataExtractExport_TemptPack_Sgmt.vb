' Drives a setup screen for detail and summary worksheet template packs. A summary grid
' (dgvSummary) lists existing records, and a details tab holds the code, description and dgvSetup
' grid for one record. Loading, validation, saving, deletion and clearing are all delegated to a
' single clsDataExtractExportTemptPack instance. The form keeps its state in shared fields: the
' current code sFinCode, the summary row iCurRow, the dirty flag mblnDirty and the bIsLoadForm
' guard. The toolbar save handlers follow one order: security check, then validation, then save,
' then a reset that clears the form, re-initializes both grids and marks the form clean.
' Navigation and tab changes pass the dirty flag to clsData and save first when it returns Yes.
Imports FMergeBusiness
Imports DrateTix

Public Class M_DataExtractExport_TemptPack_Sgmt
    '*************************************************************************************************************************************
    'PROGRAM:                   Form to view or insert Detail and Summary DEnE Worksheet Template Pack Setup – Segment/NTFS/CF/Interco
    'CREATION DATE/VERSION:     13 Jan 2012
    'PARAMETERS:                None
    '*** PROGRAM MODIFICATION HISTORY ************************************************************************************************
    ' Modification
    'Date           Done By             Reason
    '――――――――       ――――――――――――――      ―――――――――――――――――――――――――――――――――――――――――
    '*************************************************************************************************************************************
    Private pclsDataExtractExportTemptPack As clsDataExtractExportTemptPack
    ''' <summary>
    ''' Set to NoData after every load, save or reset and to DirtyNotSaved by edits; gf_CloseForm
    ''' and gf_NavigateRecord use it to decide whether to prompt.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    ''' <summary>
    ''' Code of the record shown in the details tab, or empty for a new one; it is passed to
    ''' initialize, validate, save and delete, so every reset must blank it.
    ''' </summary>
    Private sFinCode As String
    ''' <summary>
    ''' 0 while a new, unsaved record is shown and 1 after an existing record has been loaded;
    ''' handed to clsData.gf_DeleteInfo before deleting.
    ''' </summary>
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' Is 1 only while the Close button handler runs, so that tabpDetails_Leave does not prompt a
    ''' second time during closing.
    ''' </summary>
    Private iClickTime As Integer
    ''' <summary>
    ''' Row index in dgvSummary.dgvData of the loaded record, set by double-click and moved one step
    ''' by NavigateUp and NavigateDown.
    ''' </summary>
    Private iCurRow As Integer
    Private objErrorProvider As ErrorProvider
    ''' <summary>
    ''' True while the form is filled by code rather than by the user; of the handlers shown, only
    ''' the dgvSetup cell-change handler reads it.
    ''' </summary>
    Private bIsLoadForm As Boolean

    Public Sub New()

        pclsDataExtractExportTemptPack = New clsDataExtractExportTemptPack
        objErrorProvider = New ErrorProvider()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Leaves dgvSetup with at least one row after the form closes; any grid error here is ignored.
    ''' </summary>
    Private Sub M_DataExtractExport_TemptPack_Sgmt_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            If dgvSetup.Rows.Count = 0 Then
                dgvSetup.Rows.Add()
            End If
        Catch ex As Exception

        End Try

    End Sub


    Private Sub M_DataExtractExport_TemptPack_Sgmt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            bIsLoadForm = True
            sFinCode = ""
            chkShowAll.Checked = False
            chkSelectAll.Checked = False
            ' Both grids are filled with an empty code, so the details start as a new record.
            pclsDataExtractExportTemptPack.gf_IntializeForm(dgvSummary, dgvSetup, sFinCode, chkShowAll, _
                                                            "15000", "300, 400, 500, 600")
            ' Reset after initialization, because setting the checkboxes and filling dgvSetup can
            ' raise the change handlers that mark the form dirty.
            mblnDirty = clsData.Modified.NoData
            bIsLoadForm = False
            ' The permission check runs after the grids are filled, and the form closes itself
            ' when viewing is not allowed.
            Dim bAllowView As Boolean = clsData.gf_ValidateAllowViewForm("DataExtractExpSetup", clsData.UserGroupId, False)
            If Not bAllowView Then
                Close()
            End If

        Catch ex As Exception

        End Try
    End Sub
#Region "dgvSubCategory"
    Private Sub dgvSubCategory_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSetup.CellValueChanged
        ' Set before the bIsLoadForm test, so grid filling by code also marks the form dirty;
        ' callers reset mblnDirty afterwards.
        mblnDirty = clsData.Modified.DirtyNotSaved
        If Not bIsLoadForm Then
            If (e.RowIndex <> -1) Then
                If dgvSetup.SelectedCells.Count > 0 Then
                End If
            End If

        End If
    End Sub
#End Region
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        bIsLoadForm = True
        sFinCode = ""
        iDeleteDirty = 0
        ' Clears the form and reloads both grids for a blank record, then moves to the details tab
        ' with focus on the code box.
        pclsDataExtractExportTemptPack.gf_ClearForm(Me)
        chkShowAll.Checked = False
        pclsDataExtractExportTemptPack.gf_IntializeForm(dgvSummary, dgvSetup, sFinCode, chkShowAll, _
                                                    "15000", "300, 400, 500, 600")
        tabInfomation.SelectTab("tabpDetails")
        txtCode.Focus()
        bIsLoadForm = True
        mblnDirty = clsData.Modified.NoData
    End Sub

    Public Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' An empty summary grid has no current row, so the handler stops before CurrentRow would
        ' be read.
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub

        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_DataExtractExport_TemptPack_Code").Value
        RetrieveFormData(sFinCode)

        tabInfomation.SelectTab("tabpDetails")
        ' Marks the loaded record as existing, so Delete will act on sFinCode.
        iDeleteDirty = 1
        mblnDirty = clsData.Modified.NoData
    End Sub
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsDataExtractExportTemptPack
            If .gf_ValidateUserSecurities(False) Then
                ' Deletion proceeds only when security passes, the confirmation returns Yes and
                ' gf_DeleteRecord succeeds; otherwise the record stays loaded.
                If clsData.gf_DeleteInfo(iDeleteDirty, False) = Windows.Forms.DialogResult.Yes Then
                    If .gf_DeleteRecord(sFinCode, True, Me.Name) Then
                        bIsLoadForm = True
                        .gf_ClearForm(Me)
                        sFinCode = ""
                        chkShowAll.Checked = False
                        ' Unchecking Select All fires its handler, which marks the form dirty, so
                        ' mblnDirty is cleared two lines later.
                        chkSelectAll.Checked = False
                        .gf_IntializeForm(dgvSummary, dgvSetup, sFinCode, chkShowAll, _
                                         "15000", "300, 400, 500, 600")
                        mblnDirty = clsData.Modified.NoData
                        iDeleteDirty = 0
                        txtCode.Focus()
                        tabInfomation.SelectTab("tabpDetails")
                        bIsLoadForm = False
                    End If
                End If
            End If
        End With
    End Sub
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsDataExtractExportTemptPack
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(objErrorProvider, txtCode, txtDesc, sFinCode, dgvSetup, "15000") Then
                    ' The form closes only when both validation and save succeed; on failure it
                    ' stays open with the user's edits.
                    If .gf_SaveRecord(sFinCode, txtCode, txtDesc, dgvSetup, Me.Name, "15000") Then
                        mblnDirty = clsData.Modified.NoData
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsDataExtractExportTemptPack
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(objErrorProvider, txtCode, txtDesc, sFinCode, dgvSetup, "15000") Then
                    If .gf_SaveRecord(sFinCode, txtCode, txtDesc, dgvSetup, Me.Name, "15000") Then
                        ' After a successful save the form is reset to a blank record, leaving the
                        ' user ready to enter the next one.
                        bIsLoadForm = True
                        .gf_ClearForm(Me)
                        sFinCode = ""
                        iDeleteDirty = 0
                        chkShowAll.Checked = False
                        chkSelectAll.Checked = False
                        .gf_IntializeForm(dgvSummary, dgvSetup, sFinCode, chkShowAll, _
                                         "15000", "300, 400, 500, 600")
                        txtCode.Focus()
                        mblnDirty = clsData.Modified.NoData
                        bIsLoadForm = False
                    End If
                End If
            End If
        End With
    End Sub
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Raised before the save prompt so that focus changes caused by the dialog or by closing
        ' do not trigger the tab-leave prompt.
        iClickTime = 1
        Dim dlgClose As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            ' Yes reuses Save and Close, so the form closes only if validation and save succeed; a
            ' result other than Yes or No leaves the flag unchanged.
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            ' The flag is cleared only when the user chose not to save.
            mblnDirty = clsData.Modified.NoData
        End If
        iClickTime = 0
    End Sub
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsDataExtractExportTemptPack
            ' When gf_NavigateRecord returns Yes the record is saved first and the move happens
            ' only if the save succeeds; any other result moves without saving.
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(objErrorProvider, txtCode, txtDesc, sFinCode, dgvSetup, "15000") Then
                        If .gf_SaveRecord(sFinCode, txtCode, txtDesc, dgvSetup, Me.Name, "15000") Then
                            bIsLoadForm = True
                            .gf_ClearForm(Me)
                            sFinCode = ""
                            chkShowAll.Checked = False
                            chkSelectAll.Checked = False
                            .gf_IntializeForm(dgvSummary, dgvSetup, sFinCode, chkShowAll, _
                                             "15000", "300, 400, 500, 600")
                            bIsLoadForm = False
                            ' iCurRow is kept across the reset, so the move is counted from the
                            ' row that was shown before saving.
                            NavigateDown()
                        End If
                    End If
                End If
            Else
                NavigateDown()
            End If
        End With

    End Sub


    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsDataExtractExportTemptPack
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(objErrorProvider, txtCode, txtDesc, sFinCode, dgvSetup, "15000") Then
                        If .gf_SaveRecord(sFinCode, txtCode, txtDesc, dgvSetup, Me.Name, "15000") Then
                            bIsLoadForm = True
                            sFinCode = ""
                            .gf_ClearForm(Me)
                            chkShowAll.Checked = False
                            chkSelectAll.Checked = False
                            .gf_IntializeForm(dgvSummary, dgvSetup, sFinCode, chkShowAll, _
                                             "15000", "300, 400, 500, 600")
                            bIsLoadForm = False
                            ' Same sequence as moving down, but one row toward the top of the
                            ' summary grid.
                            NavigateUp()
                        End If
                    End If
                End If
            Else
                NavigateUp()
            End If
        End With
    End Sub

    Private Sub NavigateUp()
        Try
            ' No move at the first row: with iCurRow = 0 the record stays as it is.
            If iCurRow > 0 Then
                ' Reads the code from the row above, loads it, and only then decrements iCurRow,
                ' so a failed load leaves the index unchanged.
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_DataExtractExport_TemptPack_Code").Value
                RetrieveFormData(sFinCode)
                iDeleteDirty = 1
                mblnDirty = clsData.Modified.NoData
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    Private Sub NavigateDown()
        Try
            ' No move at the last row: with 5 summary rows and iCurRow = 4, 4 < 4 is false.
            If iCurRow < (dgvSummary.dgvData.Rows.Count - 1) Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_DataExtractExport_TemptPack_Code").Value
                RetrieveFormData(sFinCode)
                iDeleteDirty = 1
                mblnDirty = clsData.Modified.NoData
                iCurRow = iCurRow + 1
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

#Region "Data change events"
    'Dirty shortcuts
    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    txtCode.TextChanged, txtDesc.TextChanged
        ' Any typing in code or description marks the form dirty and removes earlier validation
        ' error markers.
        mblnDirty = clsData.Modified.DirtyNotSaved

        objErrorProvider.Clear()
    End Sub
#End Region

    Private Sub RetrieveFormData(ByRef sRetrieveCode As String)
        bIsLoadForm = True
        chkShowAll.Checked = False
        ' Fills the code, description and dgvSetup from the stored record; chkShowAll is unchecked
        ' first, so the setup grid starts in its default view.
        pclsDataExtractExportTemptPack.gf_RetrieveRecord(sRetrieveCode, txtCode, txtDesc, dgvSetup, chkShowAll, "300, 400, 500, 600")
        txtCode.Focus()
        bIsLoadForm = False
    End Sub
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    tabInfomation.Click
        ' Clicking the tab at index 0 always drops the current record and reloads both grids for a
        ' blank one; the other tab only takes focus and is marked clean.
        If tabInfomation.SelectedIndex = 0 Then
            sFinCode = ""
            bIsLoadForm = True
            With pclsDataExtractExportTemptPack
                .gf_ClearForm(Me)
                chkShowAll.Checked = False
                chkSelectAll.Checked = False
                .gf_IntializeForm(dgvSummary, dgvSetup, sFinCode, chkShowAll, _
                                  "15000", "300, 400, 500, 600")
            End With
            bIsLoadForm = False
            objErrorProvider.Clear()
            mblnDirty = clsData.Modified.NoData
            iDeleteDirty = 0
        Else
            txtCode.Focus()
            mblnDirty = clsData.Modified.NoData
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    tabpDetails.Leave
        ' Skipped while the Close button is handling the prompt itself.
        If iClickTime = 1 Then Exit Sub
        ' Prompts only when focus has moved to the tab strip, which means the user clicked another
        ' tab rather than a control inside this page.
        If tabInfomation.Focused Then
            If clsData.gf_CloseForm(mblnDirty) = DialogResult.Yes Then
                ' Yes saves through Save and New, which also resets the form when the save
                ' succeeds; any other answer discards edits and resets the form.
                Call tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                bIsLoadForm = True
                With pclsDataExtractExportTemptPack
                    .gf_ClearForm(Me)
                    sFinCode = ""
                    chkShowAll.Checked = False
                    chkSelectAll.Checked = False
                    .gf_IntializeForm(dgvSummary, dgvSetup, sFinCode, chkShowAll, _
                                      "15000", "300, 400, 500, 600")
                End With
                objErrorProvider.Clear()
                mblnDirty = clsData.Modified.NoData
                txtCode.Focus()
                iDeleteDirty = 0
                bIsLoadForm = False

            End If
        End If
    End Sub
#Region "Checkbox"
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        ' Rebuilds dgvSetup for the current code whenever Show All changes, including changes made
        ' by code during resets.
        pclsDataExtractExportTemptPack.gf_initializeSetup(dgvSetup, sFinCode, chkShowAll)
    End Sub
    Private Sub chkSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckedChanged
        Try
            ' Any toggle, including one made by a reset, marks the form dirty, which is why resets
            ' clear mblnDirty after unchecking this box.
            mblnDirty = clsData.Modified.DirtyNotSaved
            objErrorProvider.Clear()
            With dgvSetup
                If .Rows.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To .Rows.Count - 1
                        ' Every row's Select cell is set to match the checkbox before the grid is
                        ' rebuilt.
                        .Rows(i).Cells("Select").Value = chkSelectAll.Checked
                    Next
                End If
            End With
            If chkSelectAll.Checked = True Then
                chkShowAll.Checked = True
            Else
                chkShowAll.Checked = False
            End If
            ' Called directly because setting chkShowAll to a value it already has raises no
            ' CheckedChanged, and the rebuild must still happen.
            pclsDataExtractExportTemptPack.gf_initializeSetup(dgvSetup, sFinCode, chkShowAll)
        Catch ex As Exception

        End Try

    End Sub
#End Region
End Class
