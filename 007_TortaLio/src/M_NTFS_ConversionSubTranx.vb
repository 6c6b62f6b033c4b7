' A Windows Forms screen for keeping conversion sub-transaction records, with a summary grid tab
' and a details tab. All lookups, validation, saving, retrieval and deletion go through the
' clsMNTFSConversionSubTranx instance, and the form passes its controls to it. The form itself
' tracks three things: the loaded record's key in sFinSubCategoryCode, its grid row in iCurRow,
' and an unsaved-changes flag in mblnDirty. Double-clicking a row stores its key and then calls
' RetrieveFormData, which reads that key, so the key must be set before each retrieval. Toolbar
' handlers check security, then validate and save, and then close, reset, or move to the
' neighbouring grid row.
Imports FMergeBusiness
Imports DrateTix
Imports RalviRel
Public Class M_NTFS_ConversionSubTranx
    ''' <summary>
    ''' Helper that owns every data operation of this form; each call hands it the relevant controls
    ''' instead of the form reading their values.
    ''' </summary>
    Dim pclsMNTFSConversionSubTranx As New clsMNTFSConversionSubTranx

#Region "Declarations"
    ''' <summary>
    ''' Key of the record shown in the details tab. It is passed to gf_Validate, gf_SaveRecord and
    ''' gf_DeleteRecord, and it is set to empty whenever the form is reset for a new entry.
    ''' </summary>
    Dim sFinSubCategoryCode As String
    ''' <summary>
    ''' Unsaved-changes flag. TextChanged handlers set it to Yes, and load, retrieve, save and reset
    ''' set it back to No. gf_CloseForm and gf_NavigateRecord read it to decide whether to prompt.
    ''' </summary>
    Dim mblnDirty As clsData.Modified
    ''' <summary>
    ''' Set to 1 after a grid row is loaded by double-click and to 0 after any reset; it is handed
    ''' to gf_DeleteTrans when deleting.
    ''' </summary>
    Dim iDeleteDirty As Integer
    ''' <summary>
    ''' Index in dgvSummary.dgvData of the loaded row. NavigateUp and NavigateDown change it by one,
    ''' and only after a successful retrieval.
    ''' </summary>
    Dim iCurRow As Integer
    Dim ErrorProvider As New ErrorProvider

    'To handle Clicking of Close Button and Tabpage
    Dim iClickTime As Integer

#End Region

#Region "Summary Tab Declaration"
    Dim dsData As New DataGridView
    ''' <summary>
    ''' Filter label text, captured when a row is opened or the details tab is selected, and
    ''' reapplied to the grid when the summary tab is clicked again.
    ''' </summary>
    Dim lFilter As String
    Dim dtTable As DataTable

#End Region

#Region "Form Load & Form Show Segment"
    Private Sub M_NTFS_ConversionSubTranx_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        With pclsMNTFSConversionSubTranx
            .gf_SetMaxlength(Me, "M_Notes_ConversionSubTranx", Nothing)
            Call .gf_IntializeForm(dgvSummary, cboNTFSConversion, cboMainCategory)
        End With

        ' pf_ClearForm empties cboSubCategory, which fires DataTextChanged and marks the form
        ' dirty, so the flag is reset on the next line.
        Call pf_ClearForm()
        mblnDirty = clsData.Modified.No

    End Sub

    Private Sub M_NTFS_ConversionSubTranx_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Runs on Shown rather than Load, so the form is already initialised before it is closed
        ' for lack of view permission.
        If Not clsData.gf_ValidateAllowViewForm("NTFSSetup", clsData.UserGroupId, False) Then
            Me.Close()
        End If
    End Sub
#End Region

#Region "Combobox Event"
    Private Sub cboNTFSConversion_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboNTFSConversion.DataCompleteBinding
        Dim oLookup As DataGridView

        ' Hides the key and row-number columns of the lookup grid and gives the visible columns
        ' readable headers and widths; the other two lookup handlers do the same for their own key
        ' columns.
        oLookup = cboNTFSConversion.frmLookUpDGV.dgvLookUp
        oLookup.Columns("Fin_Notes_Conversion_Code").Visible = False
        oLookup.Columns("RowNo").Visible = False
        oLookup.Columns("Code").HeaderText = "Conversion Rule Code"
        oLookup.Columns("Code").Width = 140
        oLookup.Columns("Description").HeaderText = "Conversion Rule Description"
        oLookup.Columns("Description").Width = 150


        oLookup = Nothing
    End Sub

    Private Sub cboMainCategory_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMainCategory.DataCompleteBinding
        Dim oLookup As DataGridView

        oLookup = cboMainCategory.frmLookUpDGV.dgvLookUp
        oLookup.Columns("Fin_Notes_MainTranx_Code").Visible = False
        oLookup.Columns("RowNo").Visible = False
        oLookup.Columns("Code").HeaderText = "Main Transaction Code"
        oLookup.Columns("Code").Width = 140
        oLookup.Columns("Description").HeaderText = "Main Transaction"
        oLookup.Columns("Description").Width = 150


        oLookup = Nothing
    End Sub

    Private Sub cboMainCategory_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMainCategory.TextChanged
        ' The sub-category list depends on the main category. An empty main category disables and
        ' empties cboSubCategory; any other text reloads the sub-category lookup for the chosen
        ' main category.
        mblnDirty = clsData.Modified.Yes
        ErrorProvider.Clear()
        If cboMainCategory.Text.Trim = "" Then
            Call pf_ClearForm()
        Else

            ' Cleared before reloading so that a sub-category picked under the previous main
            ' category is not kept.
            cboSubCategory.Text = ""
            pclsMNTFSConversionSubTranx.gf_IntializeForm(cboMainCategory, cboSubCategory)
            cboSubCategory.Enabled = True
        End If

    End Sub
    Private Sub cboSubCategory_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSubCategory.DataCompleteBinding
        Dim oLookup As DataGridView

        oLookup = cboSubCategory.frmLookUpDGV.dgvLookUp
        oLookup.Columns("Fin_Notes_SubTranx_Code").Visible = False
        oLookup.Columns("RowNo").Visible = False
        oLookup.Columns("Code").HeaderText = "Sub Transaction Code"
        oLookup.Columns("Code").Width = 140
        oLookup.Columns("Description").HeaderText = "Sub Transaction"
        oLookup.Columns("Description").Width = 150


        oLookup = Nothing
    End Sub

#End Region

#Region "Grid View DoubleClick"
    ''' <summary>
    ''' Add label: clears the key and delete state, resets the controls, and moves to the details
    ''' tab for a new entry.
    ''' </summary>
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click

        sFinSubCategoryCode = ""
        iDeleteDirty = 0
        pclsMNTFSConversionSubTranx.gf_ClearForm(Me)
        pf_ClearForm()
        tabInfomation.SelectTab("tabpDetails")
        cboNTFSConversion.Focus()

        ' Reset last, because the clearing calls above raise TextChanged events that set the flag
        ' to Yes.
        mblnDirty = clsData.Modified.No

    End Sub
    Private Sub pf_ClearForm()

        cboSubCategory.Text = ""
        cboSubCategory.Enabled = False
    End Sub
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' With no rows, CurrentRow has nothing to point at, so the handler leaves before reading
        ' it.
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If

        lFilter = dgvSummary.lblFilter.Text
        iCurRow = dgvSummary.dgvData.CurrentRow.Index

        ' The record key comes from a grid column that the user does not type into;
        ' RetrieveFormData then loads the record by this key.
        sFinSubCategoryCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_Notes_ConversionSubCat_Code").Value

        RetrieveFormData()
        tabInfomation.SelectTab("tabpDetails")
        cboNTFSConversion.Focus()

        iDeleteDirty = 1

        ' Retrieval fills the controls and raises their TextChanged events, so the dirty flag is
        ' cleared only after it.
        mblnDirty = clsData.Modified.No

    End Sub
#End Region


#Region "Delete Function"
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMNTFSConversionSubTranx
            If Not .gf_ValidateUserSecurities(False) Then
                Exit Sub
            Else
                ' Deletion runs only if gf_DeleteTrans returns Yes and gf_DeleteRecord succeeds.
                ' Only then is the form reset, the summary grid reinitialised and the summary tab
                ' shown.
                If clsData.gf_DeleteTrans(iDeleteDirty) = DialogResult.Yes Then
                    If .gf_DeleteRecord(sFinSubCategoryCode, Me.Name) Then
                        pclsMNTFSConversionSubTranx.gf_ClearForm(Me)
                        pf_ClearForm()
                        pclsMNTFSConversionSubTranx.gf_IntializeForm(dgvSummary, cboNTFSConversion, cboMainCategory)
                        sFinSubCategoryCode = ""
                        iDeleteDirty = 0
                        mblnDirty = clsData.Modified.No
                        tabInfomation.SelectTab("tabpSummary")

                    End If
                End If
            End If
        End With
    End Sub
#End Region

#Region "SaveNClose Function"
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Dim pblnSave As Boolean
        With pclsMNTFSConversionSubTranx
            If Not .gf_ValidateUserSecurities(True) Then
                Exit Sub
            Else
                ' gf_Validate gets the ErrorProvider so it can mark the failing controls; when it
                ' returns False nothing is saved and the form stays open.
                pblnSave = .gf_Validate(ErrorProvider, cboNTFSConversion, cboSubCategory, txtSubCategoryCode, txtDescription, sFinSubCategoryCode)
                If pblnSave = True Then
                    If .gf_SaveRecord(sFinSubCategoryCode, cboNTFSConversion, cboSubCategory, txtSubCategoryCode, txtDescription, Me.Name) Then
                        mblnDirty = clsData.Modified.No
                        Me.Close()
                    End If
                End If
            End If

        End With
    End Sub
#End Region

#Region "SaveNNew Function"
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Dim pblnSave As Boolean

        With pclsMNTFSConversionSubTranx
            If Not .gf_ValidateUserSecurities(True) Then
                Exit Sub
            Else
                pblnSave = .gf_Validate(ErrorProvider, cboNTFSConversion, cboSubCategory, txtSubCategoryCode, txtDescription, sFinSubCategoryCode)
                If pblnSave = True Then

                    If .gf_SaveRecord(sFinSubCategoryCode, cboNTFSConversion, cboSubCategory, txtSubCategoryCode, txtDescription, Me.Name) Then
                        pclsMNTFSConversionSubTranx.gf_ClearForm(Me)
                        pf_ClearForm()
                        ' Reinitialising after a successful save reloads the summary grid and
                        ' lookups before the next entry is typed.
                        pclsMNTFSConversionSubTranx.gf_IntializeForm(dgvSummary, cboNTFSConversion, cboMainCategory)
                        sFinSubCategoryCode = ""
                        iDeleteDirty = 0
                        cboNTFSConversion.Focus()
                        mblnDirty = clsData.Modified.No
                    End If
                End If
            End If
        End With

    End Sub
#End Region

#Region "Close Function"
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        ' While iClickTime is 1, tabpDetails_Leave returns at once, so the close prompt is not
        ' shown a second time when focus leaves the details tab.
        iClickTime = 1
        Dim pResult As DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If pResult = DialogResult.Yes Then
            ' Yes routes through the save-and-close path, which runs its own security and
            ' validation checks, so a failed validation leaves the form open. No clears the dirty
            ' flag, and any other result leaves the flag as it is.
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf pResult = DialogResult.No Then
            mblnDirty = clsData.Modified.No
        End If
        iClickTime = 0
    End Sub
#End Region

#Region "Down Function"
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click

        Dim pblnSave As Boolean
        With pclsMNTFSConversionSubTranx
            ' gf_NavigateRecord receives the dirty flag. Yes means save first and move only after
            ' a successful save; any other result moves without saving.
            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If Not .gf_ValidateUserSecurities(True) Then
                    Exit Sub
                Else
                    pblnSave = .gf_Validate(ErrorProvider, cboNTFSConversion, cboSubCategory, txtSubCategoryCode, txtDescription, sFinSubCategoryCode)
                    If pblnSave = True Then
                        If .gf_SaveRecord(sFinSubCategoryCode, cboNTFSConversion, cboSubCategory, txtSubCategoryCode, txtDescription, Me.Name) Then
                            pclsMNTFSConversionSubTranx.gf_ClearForm(Me)
                            ' After the save, the form is reset and the key cleared. NavigateDown
                            ' then uses the unchanged iCurRow to load the next row of the grid as
                            ' it stands after reinitialisation.
                            pclsMNTFSConversionSubTranx.gf_IntializeForm(dgvSummary, cboNTFSConversion, cboMainCategory)
                            sFinSubCategoryCode = ""
                            NavigateDown()
                        End If
                    End If

                End If
            Else
                NavigateDown()
            End If
        End With

    End Sub
#End Region

#Region "Up Function"
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click

        Dim pblnSave As Boolean
        With pclsMNTFSConversionSubTranx
            ' Same flow as the Down button, but it moves to the previous grid row.
            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If Not .gf_ValidateUserSecurities(True) Then
                    Exit Sub
                Else
                    pblnSave = .gf_Validate(ErrorProvider, cboNTFSConversion, cboSubCategory, txtSubCategoryCode, txtDescription, sFinSubCategoryCode)
                    If pblnSave = True Then
                        If .gf_SaveRecord(sFinSubCategoryCode, cboNTFSConversion, cboSubCategory, txtSubCategoryCode, txtDescription, Me.Name) Then
                            pclsMNTFSConversionSubTranx.gf_ClearForm(Me)
                            pclsMNTFSConversionSubTranx.gf_IntializeForm(dgvSummary, cboNTFSConversion, cboMainCategory)
                            sFinSubCategoryCode = ""
                            NavigateUp()
                        End If
                    End If

                End If
            Else
                NavigateUp()
            End If
        End With

    End Sub
#End Region

#Region "NavigateUp and Down"
    Private Sub NavigateUp()
        ' The previous key is kept so that a failed or throwing retrieval restores it. Example:
        ' iCurRow 3 loads row 2's key and becomes 2 only if RetrieveFormData returns True; iCurRow
        ' 0 does nothing.
        Dim sPrevCode As String = sFinSubCategoryCode
        Try
            If iCurRow > 0 Then
                sFinSubCategoryCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_Notes_ConversionSubCat_Code").Value
                If RetrieveFormData() = False Then
                    sFinSubCategoryCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = clsData.Modified.No
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            ' Any exception, such as a missing row or column, restores the previous key and leaves
            ' iCurRow unchanged.
            sFinSubCategoryCode = sPrevCode
            Exit Sub
        End Try
    End Sub
    Private Sub NavigateDown()
        Dim sPrevCode As String = sFinSubCategoryCode
        Try
            ' The last valid index is Rows.Count - 1. Example: with 5 rows and iCurRow 4 nothing
            ' happens; with iCurRow 2, row 3 is loaded and iCurRow becomes 3.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinSubCategoryCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_Notes_ConversionSubCat_Code").Value
                If RetrieveFormData() = False Then
                    sFinSubCategoryCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = clsData.Modified.No
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            sFinSubCategoryCode = sPrevCode
            Exit Sub
        End Try
    End Sub
#End Region

#Region "Dirty Checking"

    ''' <summary>
    ''' One handler for all four editable details controls: any edit marks the form dirty and clears
    ''' earlier validation marks.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged, cboSubCategory.TextChanged, _
        txtSubCategoryCode.TextChanged, cboNTFSConversion.TextChanged
        mblnDirty = clsData.Modified.Yes
        ErrorProvider.Clear()
    End Sub

#End Region

#Region "Retrieve Form Data"
    Private Function RetrieveFormData() As Boolean

        ' The result is gf_RetrieveRecord's own success value, which the navigation methods use to
        ' decide whether to keep the new key. Focus moves whether or not retrieval succeeded.
        RetrieveFormData = pclsMNTFSConversionSubTranx.gf_RetrieveRecord(sFinSubCategoryCode, cboNTFSConversion, cboMainCategory, cboSubCategory, txtSubCategoryCode, txtDescription)
        cboNTFSConversion.Focus()
    End Function

#End Region

#Region "Close Find"
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click

        ' Index 0 is treated as the summary tab. Returning to it discards the details, resets
        ' every tracking field, reloads the grid, and then reapplies the captured filter.
        If tabInfomation.SelectedIndex = 0 Then

            pclsMNTFSConversionSubTranx.gf_ClearForm(Me)
            pf_ClearForm()
            pclsMNTFSConversionSubTranx.gf_IntializeForm(dgvSummary, cboNTFSConversion, cboMainCategory)
            ErrorProvider.Clear()
            mblnDirty = clsData.Modified.No
            iDeleteDirty = 0

            sFinSubCategoryCode = ""
            ' An empty filter or the dotted placeholder text means no filter, so the freshly
            ' loaded grid is left unfiltered.
            If lFilter = "" Or lFilter = ".........." Then
                Exit Sub
            Else
                ' The cast assumes the grid is bound directly to a DataTable; the filter is
                ' applied through that table's DefaultView.
                dtTable = CType(dgvSummary.dgvData.DataSource, DataTable)

                ' Skips the first and last columns. Each string column gets a filter such as "Code
                ' Like '%A''B%'" for the text A'B, with quotes doubled. The loop stops at the
                ' first column with MaxLength > 0 whose filter matches rows. If none matches, the
                ' filter is cleared again.
                For liIdx As Integer = 1 To dtTable.Columns.Count - 2
                    If dtTable.Columns(liIdx).DataType.Equals(GetType(String)) Then
                        dtTable.DefaultView.RowFilter = "" & dtTable.Columns(liIdx).ColumnName & " Like '%" & lFilter.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]") & "%'"
                    End If
                    If dtTable.Columns(liIdx).MaxLength > 0 Then
                        If dtTable.DefaultView.Count > 0 Then
                            dgvSummary.dgvData.DataSource = dtTable
                            Exit For
                        End If
                    End If
                    If liIdx = dtTable.Columns.Count - 2 Then dtTable.DefaultView.RowFilter = ""
                Next

            End If
        Else
            ' Details tab selected: the grid's current filter text is saved so it can be reapplied
            ' when the user comes back to the summary tab.
            cboNTFSConversion.Focus()
            mblnDirty = clsData.Modified.No
            lFilter = dgvSummary.lblFilter.Text
        End If

    End Sub

#End Region

#Region "Tabpage Details Leave"
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Skipped while a toolbar close is in progress, because that path has already asked about
        ' unsaved changes.
        If iClickTime = 1 Then
            Exit Sub
        Else
            ' Prompts only when the tab control itself has focus, that is, when the user left the
            ' details tab by clicking a tab header.
            If tabInfomation.Focused = True Then
                ' This gf_CloseForm overload takes only the dirty flag. Yes saves through the
                ' save-and-new path; any other answer discards the edits and resets the details to
                ' a blank entry.
                If clsData.gf_CloseForm(mblnDirty) = DialogResult.Yes Then
                    tlbBsForm_ToolBarbtnSaveNNew_Click()
                Else
                    With pclsMNTFSConversionSubTranx
                        .gf_ClearForm(Me)
                        pf_ClearForm()
                        .gf_IntializeForm(dgvSummary, cboNTFSConversion, cboMainCategory)
                        iDeleteDirty = 0
                        mblnDirty = clsData.Modified.No
                    End With

                End If

            End If
        End If
    End Sub

#End Region

End Class
