' A Windows form for maintaining XBRL section records: a summary grid lists the records, and a
' details tab edits a section code, description, XBRL set and a filter grid. All loading,
' clearing, validation, saving and deletion goes through the pclsMXBRLSection helper. sFinCode
' holds the key of the record on screen, and iCurRow holds its summary row for up/down navigation.
' mblnDirty records unsaved edits and is checked before closing, navigating or leaving the details
' tab. Every save path runs the same chain (security check, validation, save) and then resets the
' form and these fields.
Imports FMergeBusiness.clsData
Public Class M_XBRL_Section

#Region "Variables Declaration"
    ''' <summary>
    ''' Helper instance shared by every handler; the form keeps no data logic of its own.
    ''' </summary>
    Private pclsMXBRLSection As New clsMXBRLSection
    ''' <summary>
    ''' Key of the loaded record, taken from the Fin_XBRL_Section_Code cell; cleared to "" on add
    ''' and after each reset, and passed to validate, save, delete and retrieve.
    ''' </summary>
    Private sFinCode As String
    ' Modified, Append, where none of the fields has been modified as yet
    Private mblnDirty As Modified
    ''' <summary>
    ''' Although declared Integer, it only ever holds Modified values: Yes after a record is opened
    ''' from the summary grid, No after add or reset; gf_DeleteTrans receives it.
    ''' </summary>
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' Summary row index of the loaded record; NavigateUp and NavigateDown move it only after the
    ''' new row loads successfully.
    ''' </summary>
    Private iCurRow As Integer
    ''' <summary>
    ''' One provider passed to all validations; any edit to the text fields or set combo clears its
    ''' marks.
    ''' </summary>
    Private ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Set to 1 only while the Close button handler runs, so tabpDetails_Leave skips its own prompt
    ''' during that time.
    ''' </summary>
    Private iClickTime As Integer
#End Region    'End of Variables' Declaration

#Region "Form Event Procedures"
    Private Sub M_XBRL_Section_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '/// Declare Local Variables ///
        '/////////////////////////////////

        '/// Main Processing Block ///
        '//////////////////////////////
        With pclsMXBRLSection
            'Setting up maximum length for form
            Call .gf_SetMaxlength(Me, "M_XBRL_SectionMain", Nothing)
            'Initializing of form
            Call .gf_IntializeForm(Me.dgvSummary, Me.cboXBRLSet)
            Call .gf_IntializeForm(Me.dgvFilter)

        End With
        ' The filter grid stays disabled until cboXBRLSet has non-blank text.
        dgvFilter.Enabled = False
        ' Set Not modified, because no change has been made yet
        mblnDirty = Modified.No
    End Sub

    Private Sub M_XBRL_Section_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim blnDisplay As Boolean
        ' Closes the form at once when the user group may not view "XBRLSetup".
        blnDisplay = gf_ValidateAllowViewForm("XBRLSetup", UserGroupId, False)
        If blnDisplay = False Then
            Me.Close()
            Exit Sub
        End If
    End Sub

    Private Sub cboXBRLSet_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboXBRLSet.DataCompleteBinding
        With cboXBRLSet.frmLookUpDGV.dgvLookUp
            ' Columns are looked up by name, so these names must match the lookup's data columns
            ' or the indexer returns Nothing and the property access fails.
            .Columns("Fin_XBRL_Set_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Code").HeaderText = "XBRL Set Code"
            .Columns("Code").Width = 140
            .Columns("Description").HeaderText = "XBRL Set"
            .Columns("Description").Width = 150
        End With

    End Sub

    Private Sub cboXBRLSet_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboXBRLSet.TextChanged
        mblnDirty = Modified.Yes
        ErrorProvider.Clear()
        ' Text is trimmed first, so a value of only spaces disables the filter grid just like an
        ' empty one.
        If cboXBRLSet.Text.Trim = "" Then
            dgvFilter.Enabled = False
        Else
            dgvFilter.Enabled = True
        End If

    End Sub
#End Region

#Region "Control Event Procedures"
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ' Resetting the key and the delete flag prepares the form for a new entry.
        sFinCode = ""
        iDeleteDirty = Modified.No
        With pclsMXBRLSection
            'Clearing of form's controls
            .gf_ClearForm(Me)
            Call .gf_IntializeForm(Me.dgvFilter)

            dgvFilter.Enabled = False
            tabInfomation.SelectTab("tabpDetails")
            txtSectionCode.Focus()
            ' Set Not modified, because no change has been made yet
            mblnDirty = Modified.No
        End With

    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' Guards against an empty grid, where CurrentRow would have no row to read.
        If Me.dgvSummary.dgvData.RowCount <= 0 Then Exit Sub
        iCurRow = Me.dgvSummary.dgvData.CurrentRow.Index
        sFinCode = CType(dgvSummary.dgvData.CurrentRow.Cells("Fin_XBRL_Section_Code").Value, String)
        Call RetrieveFormData()
        tabInfomation.SelectTab("tabpDetails")
        txtSectionCode.Focus()
        iDeleteDirty = Modified.Yes
        ' Set Not modified, because no change has been made yet
        mblnDirty = Modified.No
    End Sub

    Private Sub dgvFilter_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvFilter.CellEndEdit
        Try
            ' Validates only the row just edited; if it throws, the message is shown and the dirty
            ' flag is not set.
            pclsMXBRLSection.gf_Validate_DGVFilter(ErrorProvider, dgvFilter, e.RowIndex, sFinCode)
            mblnDirty = Modified.Yes
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

#Region "ToolbarButtons Event Procedures"
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMXBRLSection
            'Validate the User Security in any case if is allowed to Save,Delete,Update data
            If .gf_ValidateUserSecurities(False) Then
                ' Each step must pass in turn: security, the delete confirmation, validation of
                ' the key, then the delete itself; failing any step leaves the form untouched.
                If gf_DeleteTrans(iDeleteDirty) = Windows.Forms.DialogResult.Yes Then
                    If .gf_Validate(sFinCode) Then
                        'Validate the FinNode before deleting the record 
                        If .gf_DeleteRecord(sFinCode, True, Me.Name) Then
                            'If successfully deleted the record clear the form'
                            Call .gf_ClearForm(Me)
                            'Initializing again after deleting the record
                            Call .gf_IntializeForm(Me.dgvSummary, Me.cboXBRLSet)
                            Call .gf_IntializeForm(Me.dgvFilter)

                            dgvFilter.Enabled = False
                            sFinCode = ""
                            iDeleteDirty = Modified.No
                            ' Set Not modified, because no change has been made yet
                            mblnDirty = Modified.No
                            tabInfomation.SelectTab("tabpSummary")
                        End If
                    End If
                End If
            End If
        End With

    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMXBRLSection
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(ErrorProvider, txtSectionCode, txtDescription, cboXBRLSet, sFinCode, dgvFilter) Then
                    If .gf_SaveRecord(sFinCode, txtSectionCode, txtDescription, cboXBRLSet, dgvFilter, Me.Name) Then
                        ' Set Not modified, because no change has been made yet
                        mblnDirty = Modified.No
                        ' The flag is cleared before Close so the form is not left marked as
                        ' modified.
                        Me.Close()
                    End If
                End If
            End If
        End With

    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsMXBRLSection
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(ErrorProvider, txtSectionCode, txtDescription, cboXBRLSet, sFinCode, dgvFilter) Then
                    If .gf_SaveRecord(sFinCode, txtSectionCode, txtDescription, cboXBRLSet, dgvFilter, Me.Name) Then
                        ' Unlike save-and-close, the form stays open and is reset for the next
                        ' entry.
                        .gf_ClearForm(Me)
                        'Initializing after clearing the form
                        Call .gf_IntializeForm(Me.dgvSummary, cboXBRLSet)
                        Call .gf_IntializeForm(Me.dgvFilter)

                        dgvFilter.Enabled = False
                        sFinCode = ""
                        iDeleteDirty = Modified.No
                        txtSectionCode.Focus()
                        ' Set Not modified, because no change has been made yet
                        mblnDirty = Modified.No
                    End If
                End If
            End If
        End With

    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1

        ' Yes saves and closes; No discards by clearing the flag; any other answer leaves
        ' everything unchanged.
        Dim dlgClose As Windows.Forms.DialogResult = gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            mblnDirty = Modified.No
        End If
        iClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsMXBRLSection
            ' When the prompt says Yes, the move happens only after a successful save; any other
            ' answer moves without saving.
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, txtSectionCode, txtDescription, cboXBRLSet, sFinCode, dgvFilter) Then
                        If .gf_SaveRecord(sFinCode, txtSectionCode, txtDescription, cboXBRLSet, dgvFilter, Me.Name) Then
                            'If save successfull clear the form 
                            .gf_ClearForm(Me)
                            'Initializing again after clearing the form
                            Call .gf_IntializeForm(Me.dgvSummary, Me.cboXBRLSet)
                            Call .gf_IntializeForm(Me.dgvFilter)

                            dgvFilter.Enabled = False
                            ' The key is cleared before NavigateDown, so if the next row fails to
                            ' load the restored key is "", while iCurRow still points at the old
                            ' row.
                            sFinCode = ""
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
        With pclsMXBRLSection

            ' Mirrors the Down handler: save first on Yes, move without saving otherwise.
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, txtSectionCode, txtDescription, cboXBRLSet, sFinCode, dgvFilter) Then
                        If .gf_SaveRecord(sFinCode, txtSectionCode, txtDescription, cboXBRLSet, dgvFilter, Me.Name) Then
                            'If save successfull clear the form 
                            .gf_ClearForm(Me)
                            'Initializing again after clearing the form
                            Call .gf_IntializeForm(Me.dgvSummary, Me.cboXBRLSet)
                            Call .gf_IntializeForm(Me.dgvFilter)

                            dgvFilter.Enabled = False
                            sFinCode = ""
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

#Region "Form Module Procedures"
    Private Sub NavigateUp()
        ' Kept so a failed load or an exception restores the key that was on screen.
        Dim sPrevCode As String = sFinCode
        Try
            ' At the first row nothing happens. Any error while loading the row is reported, and
            ' iCurRow is then left unchanged.
            If iCurRow > 0 Then
                sFinCode = CType(dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_XBRL_Section_Code").Value, String)
                If Not RetrieveFormData() Then
                    sFinCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = Modified.No
                ' Example: from iCurRow 3 the record in row 2 is loaded, and only then does
                ' iCurRow become 2.
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            sFinCode = sPrevCode
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    Private Sub NavigateDown()
        Dim sPrevCode As String = sFinCode
        Try
            ' Example: with 5 rows the last index is 4, so from row 4 the test 4 < 4 fails and
            ' nothing happens.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = CType(dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_XBRL_Section_Code").Value, String)
                If Not RetrieveFormData() Then
                    sFinCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = Modified.No
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            sFinCode = sPrevCode
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' One handler for both text boxes: any typing marks the record modified and clears validation
    ''' marks.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSectionCode.TextChanged, txtDescription.TextChanged
        mblnDirty = Modified.Yes
        ErrorProvider.Clear()
    End Sub
    Private Function RetrieveFormData() As Boolean
        With pclsMXBRLSection
            ' Returns whatever gf_RetrieveRecord returns; the filter grid is enabled and focus set
            ' even when retrieval fails.
            RetrieveFormData = .gf_RetrieveRecord(sFinCode, txtSectionCode, txtDescription, cboXBRLSet, dgvFilter)
            dgvFilter.Enabled = True
            txtSectionCode.Focus()
        End With
    End Function

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary tab: returning there throws away the details and resets every
        ' state field without asking.
        If Me.tabInfomation.SelectedIndex = 0 Then
            With pclsMXBRLSection
                .gf_ClearForm(Me)
                .gf_IntializeForm(Me.dgvSummary, Me.cboXBRLSet)
                Call .gf_IntializeForm(Me.dgvFilter)

                dgvFilter.Enabled = False
                ErrorProvider.Clear()
                mblnDirty = Modified.No
                iDeleteDirty = Modified.No
                sFinCode = ""
            End With
        Else
            txtSectionCode.Focus()
            ' Switching to details clears the flag without loading anything.
            mblnDirty = Modified.No
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' The Close button handler has already prompted, so asking again here is skipped.
        If iClickTime = 1 Then Exit Sub

        tabInfomation.Focus()
        ' The prompt appears only if the tab control actually took focus.
        If tabInfomation.Focused = True Then
            ' if manual switch to summary page then go to save N new
            If gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                ' Save and New
                Call tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                ' Cancel
                ' Clear Field
                With pclsMXBRLSection
                    .gf_ClearForm(Me)
                    .gf_IntializeForm(Me.dgvSummary, Me.cboXBRLSet)
                    Call .gf_IntializeForm(Me.dgvFilter)

                    dgvFilter.Enabled = False
                    iDeleteDirty = Modified.No
                    mblnDirty = Modified.No
                End With
            End If
        End If

    End Sub
#End Region

End Class
