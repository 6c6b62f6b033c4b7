''' <summary>
''' Setup form for NTFS sub-categories. The summary grid lists records, and the details tab edits
''' one record keyed by sFinSubCategoryCode.
''' </summary>
Public Class M_NTFS_SubCategory
    Inherits DrateTix.bsForm

    Dim pclsMNotesSubCategory As New clsMNotesSubCategory
    ''' <summary>
    ''' An empty value means the details tab holds a new, unsaved record.
    ''' </summary>
    Private sFinSubCategoryCode As String
    Private mblnDirty As FMergeBusiness.clsData.Modified
    'A dirty flag to indicate if the form contents has changed
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' Index into dgvSummary.dgvData used by NavigateUp and NavigateDown.
    ''' </summary>
    Private iCurRow As Integer
    Private ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' 1 while the toolbar Close is in progress, 0 otherwise.
    ''' </summary>
    Private iClickTime As Integer
    Private dsData As New DataGridView
    Private lFilter As String
    Private dtTable As DataTable
    '=========================================================================================
    '   Form Events:  Control interactions
    '       -   Form load
    '   Note: Remarks line indicate like business rules to be observed
    '=========================================================================================
#Region " Form Events "
    Private Sub M_NTFS_SubCategory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '---Set controls in this form according to system setup in ConfigControl.
        pclsMNotesSubCategory.gf_SetMaxlength(Me, "M_Notes_SubCategory", Nothing)

        '---Intialize the Summary tab.        
        pclsMNotesSubCategory.gf_IntializeForm(Me.dgvSummary, Me.cboMainCategory)

        '---Clear controls in this form.
        pf_ClearForm()
        ' Clearing unchecks chkEdit, which raises its handler and sets the flag to Yes. It is
        ' reset here so a freshly opened form has no pending changes.
        mblnDirty = FMergeBusiness.clsData.Modified.None
    End Sub

    Private Sub M_NTFS_SubCategory_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim sFormName As String = "NTFSSetup"
        Dim sUserID As String = FMergeBusiness.clsData.UserGroupId
        Dim blnAccessValidate As Boolean

        ' Access is checked under the shared "NTFSSetup" form name. A user without view rights
        ' sees the form close as soon as it is shown.
        blnAccessValidate = FMergeBusiness.clsData.gf_ValidateAllowViewForm(sFormName, sUserID, False)
        FMergeBusiness.clsData.UserGroupId = sUserID
        If blnAccessValidate = False Then
            Me.Close()
            Exit Sub
        End If
    End Sub
#End Region

    '=========================================================================================
    '   Control Events:  Control interactions
    '       - LookUp Button Click
    '       - LookUp Selection Changed
    '   Note: Remarks line indicate like business rules to be observed
    '=========================================================================================
#Region " Control Events "
    Private Sub cboMainCategory_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMainCategory.DataCompleteBinding

        Dim dgvLookup As DataGridView

        dgvLookup = Me.cboMainCategory.frmLookUpDGV.dgvLookUp

        ' These column names must match the columns returned by the main category lookup query, or
        ' the indexer fails.
        dgvLookup.Columns("Fin_Notes_MainCategory_Code").Visible = False
        dgvLookup.Columns("RowNo").Visible = False

        dgvLookup.Columns("Code").HeaderText = "Main Category Code"
        dgvLookup.Columns("Code").Width = 140

        dgvLookup.Columns("Description").HeaderText = "Main Category"
        dgvLookup.Columns("Description").Width = 150


    End Sub
#End Region

    '=========================================================================================
    '   Summary grid events: Included also the grid show/hide logic
    '=========================================================================================
#Region " Summary grid events "
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        '---WHEN User Click Add Label on dgvSummary
        '   1.	Clear all fields
        '   2.	Focus on dedicated control 
        '       i.e. txtFirstName/txtTransType
        '   3.  Make tabpDetails as Active Tab
        sFinSubCategoryCode = ""
        iDeleteDirty = 0
        pclsMNotesSubCategory.gf_ClearForm(Me)
        pf_ClearForm()
        tabInfomation.SelectTab("tabpDetails")
        txtSubCategoryCode.Focus()
        ' Reset after clearing for the same reason as on load.
        mblnDirty = FMergeBusiness.clsData.Modified.None

    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        '   When the user double click on a row in dgv
        '   1.	Retrieve the selected records
        '   2.	Populate into the respective fields
        '   3.	Make the selected tabs visible
        If dgvSummary.dgvData.RowCount <= 0 Then
            Return
        End If
        ' The filter is kept so it can be reapplied when the user returns to the Summary tab.
        lFilter = dgvSummary.lblFilter.Text
        ' The row index is kept so Up and Down can step from this row in the grid's current sorted
        ' and filtered order.
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        ' This code is the key for retrieve, save and delete. An empty value means a new record.
        sFinSubCategoryCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_Notes_SubCategory_Code").Value
        RetrieveFormData()
        tabInfomation.SelectTab("tabpDetails")
        txtSubCategoryCode.Focus()
        iDeleteDirty = 1
        ' The dirty flag is reset after retrieval, so filling the fields, which raises the change
        ' handlers, does not count as a user edit.
        mblnDirty = FMergeBusiness.clsData.Modified.None
    End Sub
#End Region

    '=========================================================================================
    '   Form related functions (eg. InitializeForm, ClearForm etc)
    '=========================================================================================
#Region " Form related functions "

    ''' <summary>
    ''' Setting chkEdit to False raises chkEdit_CheckedChanged when the value changes. That copies
    ''' the description into the alternate text and marks the form dirty.
    ''' </summary>
    Private Sub pf_ClearForm()
        chkEdit.Checked = False
        txtAlternateText.Enabled = False
        txtAlternateText.ReadOnly = True
    End Sub

#End Region

    '=========================================================================================
    '   Toolbar Button Events
    '=========================================================================================
#Region " Toolbar Button Events "

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        'Delete the record on hand.

        With pclsMNotesSubCategory
            If .gf_ValidateUserSecurities(False) Then
                Dim dgvResult As DialogResult
                Dim blnResult As Boolean
                ' iDeleteDirty is 1 once a record was opened from the grid, and 0 after the
                ' Summary tab is selected.
                dgvResult = FMergeBusiness.clsData.gf_DeleteTrans(iDeleteDirty)

                If dgvResult = System.Windows.Forms.DialogResult.Yes Then
                    ' The stored code is checked before deleting, so a blank form never reaches
                    ' gf_DeleteRecord.
                    If .gf_Validate(sFinSubCategoryCode) Then
                        blnResult = .gf_DeleteRecord(sFinSubCategoryCode, Me.Name)
                        If blnResult = True Then

                            'After deletion, clear controls and intialize the form
                            pclsMNotesSubCategory.gf_ClearForm(Me)
                            pf_ClearForm()
                            ' The grid is reloaded so the deleted row disappears from the summary.
                            pclsMNotesSubCategory.gf_IntializeForm(Me.dgvSummary, Me.cboMainCategory)
                            sFinSubCategoryCode = ""
                            iDeleteDirty = 0
                            mblnDirty = FMergeBusiness.clsData.Modified.None
                            tabInfomation.SelectTab("tabpSummary")
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        '---IF all compulsory fields are entered, THEN insert record into the 
        '       database with new code & description generated. 
        '    ElIF all compulsory fields are entered, THEN insert record into 
        '       the database
        '   Diplay record into summary
        '   Populate newly generated code & description

        Dim bResult As Boolean
        With pclsMNotesSubCategory
            If .gf_ValidateUserSecurities(True) Then
                '---Check compulsory field entered
                If .gf_Validate(ErrorProvider, txtSubCategoryCode, txtDescription, chkEdit, txtAlternateText, cboMainCategory, sFinSubCategoryCode) = True Then

                    '---Insert/Update record
                    bResult = .gf_SaveRecord(sFinSubCategoryCode, txtSubCategoryCode, txtDescription, chkEdit, txtAlternateText, cboMainCategory, chkHideRptColumn, Me.Name)
                    If bResult = True Then
                        mblnDirty = FMergeBusiness.clsData.Modified.None
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        '---IF all compulsory fields are entered, THEN insert record into 
        '       the database;
        '   Diplay record into summary;
        '   Clear all fields on form
        '   Focus on dedicated control i.e. txtFirstName/txtTransType
        Dim bResult As Boolean
        With pclsMNotesSubCategory
            If .gf_ValidateUserSecurities(True) Then
                '---Check compulsory field entered
                If .gf_Validate(ErrorProvider, txtSubCategoryCode, txtDescription, chkEdit, txtAlternateText, cboMainCategory, sFinSubCategoryCode) = True Then

                    '---Insert/Update record
                    bResult = .gf_SaveRecord(sFinSubCategoryCode, txtSubCategoryCode, txtDescription, chkEdit, txtAlternateText, cboMainCategory, chkHideRptColumn, Me.Name)

                    ' Fields are cleared only after a successful save. A failed save keeps the
                    ' user's entries.
                    If bResult = True Then
                        'Clear the control
                        .gf_ClearForm(Me)
                        pf_ClearForm()

                        'Refresh the Summary grid
                        .gf_IntializeForm(Me.dgvSummary, Me.cboMainCategory)
                        sFinSubCategoryCode = ""
                        iDeleteDirty = 0

                        'Focus on dedicated control i.e. txtFirstName/txtTransType
                        txtSubCategoryCode.Focus()
                        mblnDirty = FMergeBusiness.clsData.Modified.None
                    End If
                End If
            End If
        End With

    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        '---This is to indicate the current click came from 
        '   toolbar close instead of form close
        iClickTime = 1
        Dim dlgClose As DialogResult = FMergeBusiness.clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = System.Windows.Forms.DialogResult.Yes Then
            ' Yes saves and closes through the Save and Close path, including its validation.
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = System.Windows.Forms.DialogResult.No Then
            mblnDirty = FMergeBusiness.clsData.Modified.None
        End If
        iClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsMNotesSubCategory

            ' Yes saves the current record first and moves only if validation and save succeed.
            ' Any other answer moves without saving.
            If FMergeBusiness.clsData.gf_NavigateRecord(mblnDirty) = System.Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    '---Check compulsory field entered
                    If .gf_Validate(ErrorProvider, txtSubCategoryCode, txtDescription, chkEdit, txtAlternateText, cboMainCategory, sFinSubCategoryCode) = True Then

                        '---Insert/Update record
                        If .gf_SaveRecord(sFinSubCategoryCode, txtSubCategoryCode, txtDescription, chkEdit, txtAlternateText, cboMainCategory, chkHideRptColumn, Me.Name) = True Then
                            .gf_ClearForm(Me)
                            ' The grid is reloaded after the save, so iCurRow now indexes a row of
                            ' the reloaded grid.
                            .gf_IntializeForm(Me.dgvSummary, Me.cboMainCategory)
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

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click

        With pclsMNotesSubCategory

            If FMergeBusiness.clsData.gf_NavigateRecord(mblnDirty) = System.Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    '---Check compulsory field entered
                    If .gf_Validate(ErrorProvider, txtSubCategoryCode, txtDescription, chkEdit, txtAlternateText, cboMainCategory, sFinSubCategoryCode) = True Then

                        '---Insert/Update record
                        If .gf_SaveRecord(sFinSubCategoryCode, txtSubCategoryCode, txtDescription, chkEdit, txtAlternateText, cboMainCategory, chkHideRptColumn, Me.Name) = True Then
                            .gf_ClearForm(Me)
                            .gf_IntializeForm(Me.dgvSummary, Me.cboMainCategory)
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

    Private Sub NavigateUp()
        '---This function determine the current row, populate the information
        'about the above record
        Dim sPrevCode As String = sFinSubCategoryCode
        Try
            ' Stops at the first row. Row -1 is never read.
            If iCurRow > 0 Then
                sFinSubCategoryCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_Notes_SubCategory_Code").Value
                If RetrieveFormData() = False Then
                    sFinSubCategoryCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = FMergeBusiness.clsData.Modified.None
                ' The index moves only after the retrieval. If retrieval fails, the form stays on
                ' the current row.
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            sFinSubCategoryCode = sPrevCode
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub NavigateDown()
        '---This function determine the current row, populate the information
        'about the below record
        Dim sPrevCode As String = sFinSubCategoryCode
        Try
            ' Stops at the last row. Rows.Count - 1 is the highest valid index.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinSubCategoryCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_Notes_SubCategory_Code").Value
                If RetrieveFormData() = False Then
                    sFinSubCategoryCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = FMergeBusiness.clsData.Modified.None
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            sFinSubCategoryCode = sPrevCode
            MessageBox.Show(ex.Message)
        End Try

    End Sub

#End Region

    '=========================================================================================
    '   Private Declaration Sub / Functions (local)
    '=========================================================================================
#Region " Private Declaration Sub "

    ''' <summary>
    ''' Any edit marks the form dirty and clears the validation markers. The description has its own
    ''' handler because it also drives the alternate text.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubCategoryCode.TextChanged, cboMainCategory.TextChanged, chkHideRptColumn.CheckedChanged, txtAlternateText.TextChanged
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
        ErrorProvider.Clear()
    End Sub

    Private Sub txtDescription_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
        ErrorProvider.Clear()

        ' While Edit is unchecked, the alternate text mirrors the description on every keystroke.
        If chkEdit.Checked = False Then
            txtAlternateText.Text = txtDescription.Text
        End If
    End Sub

    Private Function RetrieveFormData() As Boolean
        '-- To retrieve the information that is from the database based on code key
        With pclsMNotesSubCategory
            RetrieveFormData = .gf_RetrieveRecord(sFinSubCategoryCode, txtSubCategoryCode, txtDescription, chkEdit, txtAlternateText, cboMainCategory, chkHideRptColumn)
            txtSubCategoryCode.Focus()

            ' With Edit unchecked the loaded alternate text is locked. With Edit checked it is
            ' opened for editing.
            If chkEdit.Checked = False Then
                pf_ClearForm()
            Else
                txtAlternateText.ReadOnly = False
                txtAlternateText.Enabled = True
            End If
        End With
    End Function

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the Summary tab. Selecting it discards the details without a prompt and
        ' resets all record state.
        If tabInfomation.SelectedIndex = 0 Then 'Summary Tab
            '---When User Click Summary tab
            '   1.	Clear all fields
            '       i.	pclsBusinessClass.pfClearForm
            '       ii.	pclsBusinessClass.pfIntializeForm
            '   2.	Discard changes 
            '       i.	mdirty is False
            '   3. Populate dgvSummary
            '       i.	pclsBusinessClass.pfIntializeForm

            With pclsMNotesSubCategory
                .gf_ClearForm(Me)
                .gf_IntializeForm(Me.dgvSummary, Me.cboMainCategory)
            End With

            pf_ClearForm()
            ErrorProvider.Clear()
            mblnDirty = FMergeBusiness.clsData.Modified.None
            iDeleteDirty = 0
            sFinSubCategoryCode = ""

            ' The label text ".........." is treated like an empty filter, and the grid is left as
            ' freshly loaded.
            If lFilter = "" Or lFilter = ".........." Then
                Exit Sub
            End If

            ' This cast expects the summary grid to be bound to a DataTable.
            dtTable = dgvSummary.dgvData.DataSource

            'Filter column by column instead of the default filter in first column 'Desc'
            For i As Integer = 1 To dtTable.Columns.Count - 2
                ' Columns run from 1 to Count - 2, so the first and last columns of the summary
                ' table are never filtered. Each string column replaces the previous RowFilter.
                ' The first column with MaxLength > 0 whose filter leaves at least one row stops
                ' the loop. If none does, the filter is cleared again.
                If dtTable.Columns(i).DataType.Equals(GetType(String)) Then
                    ' Apostrophes are doubled so the text stays inside the quoted RowFilter
                    ' literal. For example, it's becomes it''s.
                    dtTable.DefaultView.RowFilter = "" & dtTable.Columns(i).ColumnName & " Like '%" & lFilter.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]") & "%'"
                End If

                ' DataColumn.MaxLength is -1 unless a length was set, so only columns with a
                ' declared length can end the search.
                If dtTable.Columns(i).MaxLength > 0 Then
                    If dtTable.DefaultView.Count > 0 Then
                        dgvSummary.dgvData.DataSource = dtTable
                        Exit For
                    End If
                End If
                If i = dtTable.Columns.Count - 2 Then dtTable.DefaultView.RowFilter = ""
            Next
        Else 'On selection of details tabs
            txtSubCategoryCode.Focus()
            mblnDirty = FMergeBusiness.clsData.Modified.None

            ' The filter is recorded when moving to details, so coming back restores it.
            lFilter = dgvSummary.lblFilter.Text
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        With pclsMNotesSubCategory
            ' iClickTime is 1 only while the toolbar Close handler runs. Skipping here stops
            ' leaving the tab during that close from prompting a second time.
            If iClickTime = 1 Then
                Exit Sub
            Else
                tabInfomation.Focus()
                ' Focus() only succeeds when the tab control can take focus. The save/discard
                ' prompt is only shown in that case.
                If tabInfomation.Focused Then
                    '---When the user selects the Summary tab to exit the page
                    '   1. Make Sure to do prompt before clearing
                    '   2. if yes, save the changes
                    If FMergeBusiness.clsData.gf_CloseForm(mblnDirty) = System.Windows.Forms.DialogResult.Yes Then
                        tlbBsForm_ToolBarbtnSaveNNew_Click()
                    Else
                        .gf_ClearForm(Me)
                        pf_ClearForm()
                        .gf_IntializeForm(Me.dgvSummary, Me.cboMainCategory)
                        iDeleteDirty = 0
                        mblnDirty = FMergeBusiness.clsData.Modified.None
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub chkEdit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEdit.CheckedChanged

        mblnDirty = FMergeBusiness.clsData.Modified.Yes

        ErrorProvider.Clear()
        If Not chkEdit.Checked Then
            pf_ClearForm()
            ' Unchecking Edit discards any custom alternate text and copies the description back.
            txtAlternateText.Text = txtDescription.Text
        Else
            txtAlternateText.ReadOnly = False
            txtAlternateText.Enabled = True
        End If

    End Sub

#End Region

End Class
