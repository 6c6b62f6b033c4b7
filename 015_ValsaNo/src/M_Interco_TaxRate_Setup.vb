' Maintains tax rate codes, each with a code, a description and a detail grid of per-fiscal-year
' rates backed by a period dataset. A summary grid lists the codes. Double-clicking a row or using
' the up and down toolbar buttons loads one into the details tab through one shared helper object,
' which also initializes the grids, validates, saves and deletes. Form fields track the loaded
' code, its summary row and a dirty flag: edits set the flag, and loads, saves and discards reset
' it. Rate edits in the detail grid are pushed into that year's rows in dsPeriod, which is handed
' to the save call with the grid.
Imports FMergeBusiness
Imports DrateTix
Imports DrateTix.clsExtend

Public Class M_Interco_TaxRate_Setup
    Inherits DrateTix.bsForm
#Region "Properties/Variable"
    ''' <summary>
    ''' Every handler uses this one helper instance. Handlers copy it to a local and set the local
    ''' to Nothing, which leaves this field untouched.
    ''' </summary>
    Dim pclsInterco_TaxRate_Setup As New clsInterco_TaxRate_Setup
    ''' <summary>
    ''' Code of the record in the details tab. It is set from the summary row's Fin_TaxRateCode cell
    ''' on load, reset to an empty string by ClearForm and the summary tab click, and passed to
    ''' validate, save and delete.
    ''' </summary>
    Dim sFinCode As String = ""
    ''' <summary>
    ''' Read by the gf_CloseForm and gf_NavigateRecord prompts to decide whether to offer a save.
    ''' </summary>
    Dim mblnDirty As clsData.Modified
    Dim objError As New ErrorProvider
    ''' <summary>
    ''' Index of the loaded record in the summary grid. It is set on double-click and moved one step
    ''' by NavigateUp and NavigateDown.
    ''' </summary>
    Private iCurRow As Integer
    ''' <summary>
    ''' Set to 1 while the close toolbar handler is running so tabpDetails_Leave does not raise its
    ''' own save prompt at the same time.
    ''' </summary>
    Private iClickTime As Integer
    ''' <summary>
    ''' Becomes 1 once a record is retrieved, and 0 after a delete or a discard. It is passed to the
    ''' delete confirmation.
    ''' </summary>
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' Period rows keyed by Fin_Year_Code with TaxRate and StartDate. It is shared with
    ''' initialization, retrieval, save and the detail dialog.
    ''' </summary>
    Private dsPeriod As DataSet
#End Region


#Region "Event Handling..."

    ''' <summary>
    ''' Both grids are initialized before the view-permission check. A user without view rights sees
    ''' the form close. Any exception here is ignored silently.
    ''' </summary>
    Private Sub M_Interco_TaxRate_Setup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            With pclsInterco_TaxRate_Setup
                .gf_IntializeForm(dgvSummary)
                .gf_IntializeForm(dgvDetail, dsPeriod)
            End With
            ' Initialization can change grid cells, so the flag is reset afterwards.
            mblnDirty = clsData.Modified.NoChange
            If clsData.gf_ValidateAllowViewForm("TaxRateSetup", clsData.UserGroupId, False) = False Then
                Me.Close()
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' This handler also runs when code in this form writes a cell, such as the rate reformatting
    ''' in CellEndEdit, so those writes mark the form dirty as well.
    ''' </summary>
    Private Sub dgvDetail_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetail.CellValueChanged
        mblnDirty = clsData.Modified.Change
    End Sub

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ' The flag is reset after clearing and switching tabs, so the cleared fields count as
        ' unchanged.
        ClearForm()
        tabInfomation.SelectTab("tabpDetails")
        mblnDirty = clsData.Modified.NoChange
        txtCode.Focus()
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' Guards against a double-click on an empty summary grid, where CurrentRow would have no
        ' row.
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If

        tabInfomation.SelectTab("tabpDetails")

        ' The row is remembered so the up and down buttons can step from it.
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinCode = CStr(dgvSummary.dgvData.CurrentRow.Cells("Fin_TaxRateCode").Value)

        'Retrieve Data
        RetrieveFormData()

        txtCode.Focus()
        ' Reset after the load, so values written by the retrieval do not count as user edits.
        mblnDirty = clsData.Modified.NoChange
    End Sub

    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetail.CellBeginEdit

        Try

            With dgvDetail

                ' The lookup is set up for the column of the first selected cell, not
                ' e.ColumnIndex. With no selection, the edit is cancelled.
                If .SelectedCells.Count > 0 Then
                    pclsInterco_TaxRate_Setup.gf_DatagridLookupColumn(dgvDetail, .SelectedCells(0).ColumnIndex, e.RowIndex)
                Else
                    e.Cancel = True
                End If

            End With

        Catch ex As Exception
            MsgBox(ex.Message)

        End Try
    End Sub

    Private Sub dgvDetail_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetail.CellEndEdit
        Try
            If dgvDetail.Rows.Count > 0 Then
                ' Only the edited cell's error text is cleared. Errors on other cells in the row
                ' stay.
                dgvDetail.Item(e.ColumnIndex, e.RowIndex).ErrorText = ""
                ' Column 2 is treated as the rate and is reformatted after every edit, whatever
                ' column was edited. Column 0 then supplies the year code for the period update.
                dgvDetail.Item(2, e.RowIndex).Value = gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(dgvDetail.Item(2, e.RowIndex).Value))
                gf_UpdatePeriodAmt(dgvDetail.Item(0, e.RowIndex).Value, dgvDetail.Item(2, e.RowIndex).Value)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
   
    End Sub

    ''' <summary>
    ''' Copies a year's rate into its period rows only while every period of that year is still
    ''' zero. Example: three periods at 0 with a new rate of 5 all become 5. If one period holds 3,
    ''' no period changes, so rates set per period in the detail dialog survive grid edits.
    ''' </summary>
    Private Sub gf_UpdatePeriodAmt(ByRef sFinYearCode As String, ByRef sTaxRate As String)
        With dsPeriod
            ' With no period table loaded, nothing is updated.
            If .Tables.Count > 0 Then
                ' Matching rows are ordered by StartDate. Only the rows of the given year are
                ' considered.
                Dim drFresult As DataRow() = .Tables(0).Select("Fin_Year_Code='" & sFinYearCode & "'", "StartDate")
                Dim blnUpdate As Boolean = True
                If drFresult.Length > 0 Then
                    For i As Integer = 0 To drFresult.Length - 1
                        If clsExtended.IsDBNumberNull(drFresult(i)("TaxRate")) <> 0 Then
                            blnUpdate = False
                            Exit For
                        End If
                    Next
                End If
                ' When the year has no period rows, blnUpdate stays True but there is nothing to
                ' write.
                If blnUpdate Then
                    If drFresult.Length > 0 Then
                        For i As Integer = 0 To drFresult.Length - 1
                            drFresult(i)("TaxRate") = sTaxRate
                        Next
                    End If
                End If
                    
            End If
        End With
    End Sub

    Private Sub dgvDetail_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetail.CellClick
        ' Row-header clicks carry a negative column index and have no column name to test.
        If e.ColumnIndex < 0 Then Exit Sub

        ' Copies the previous row's rate into this row. It needs process permission, does nothing
        ' on the first row, and does nothing when the previous rate is not above zero.
        If dgvDetail.Columns(e.ColumnIndex).Name = "SameAsPreviousYear" Then
            If clsData.gf_ValidateAllowProcessForm("TaxRateSetup", clsData.UserGroupId) = True Then
                With dgvDetail
                    If e.RowIndex - 1 >= 0 Then
                        If clsExtended.IsDBNumberNull(.Rows(e.RowIndex - 1).Cells("TaxRate").Value) > 0 Then
                            .Rows(e.RowIndex).Cells("TaxRate").Value = gf_NumBoxFormatNumber(.Rows(e.RowIndex - 1).Cells("TaxRate").Value)
                            ' The copied rate reaches the periods under the same all-zero rule as
                            ' a typed edit.
                            gf_UpdatePeriodAmt(.Rows(e.RowIndex).Cells("Fin_Year_Code").Value, .Rows(e.RowIndex).Cells("TaxRate").Value)
                        End If
                    End If
                End With
            End If
        End If

        ' Opens the period dialog modally for this year. When it returns, the grid rate is
        ' replaced by the TaxRate of the year's period with the latest StartDate.
        If dgvDetail.Columns(e.ColumnIndex).Name = "Detail" Then
            With dgvDetail
                If e.RowIndex >= 0 Then
                    Dim sStartPeriodAmt As String = "0"
                    Dim objDetailEntryOne As New M_Interco_TaxRate_SetupDetail(dsPeriod, .Rows(e.RowIndex).Cells("Fin_Year_Code").Value, .Rows(e.RowIndex).Cells("TaxRate").Value, .Rows(e.RowIndex).Cells("FiscalYear").Value, dgvDetail, e.RowIndex, .Rows(e.RowIndex).Cells("AllowZero").Value)
                    objDetailEntryOne.ShowDialog()
                    If dsPeriod.Tables.Count > 0 Then
                        If dsPeriod.Tables(0).Rows.Count > 0 Then
                            Dim drFresult As DataRow() = dsPeriod.Tables(0).Select("Fin_Year_Code='" & .Rows(e.RowIndex).Cells("Fin_Year_Code").Value & "'", "StartDate")
                            If drFresult.Length > 0 Then
                                ' Example: periods starting in January at 5 and July at 6 give 6.
                                ' With no periods for the year, the value stays "0" and the grid
                                ' rate is set to "0".
                                sStartPeriodAmt = clsExtended.IsDBNumberNull(drFresult(drFresult.Length - 1)("TaxRate"))
                            End If
                        End If
                    End If

                    If .Rows(e.RowIndex).Cells("TaxRate").Value <> sStartPeriodAmt Then
                        .Rows(e.RowIndex).Cells("TaxRate").Value = sStartPeriodAmt
                    End If
                    ' AllowZero is copied back only when the dialog reports a save. Cancelling
                    ' keeps the grid value.
                    If objDetailEntryOne.blnSave = True Then
                        .Rows(e.RowIndex).Cells("AllowZero").Value = objDetailEntryOne.blnAllowZero
                    End If
                    ' The dialog's flag adds to the form's dirty state rather than replacing it.
                    If objDetailEntryOne.blnDirty = True Then
                        mblnDirty = clsData.Modified.Change
                    End If
                    ' The dialog's flags are read before it is closed and disposed.
                    objDetailEntryOne.Close()
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Security, validation and save run in that order. A failure at any step stops the chain and
    ''' the form stays open with its edits.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Dim objInterco_TaxRate_Setup As clsInterco_TaxRate_Setup = pclsInterco_TaxRate_Setup

        If objInterco_TaxRate_Setup.gf_ValidateUserSecurities(True) Then
            If objInterco_TaxRate_Setup.gf_Validate(objError, txtCode, txtDescription, sFinCode) Then
                If objInterco_TaxRate_Setup.gf_SaveRecord(sFinCode, dgvDetail, txtCode, txtDescription, dsPeriod, Me.Name) Then
                    ' Cleared before Close so the saved record is no longer counted as changed.
                    mblnDirty = clsData.Modified.NoChange
                    Me.Close()
                End If
            End If
        End If

        objInterco_TaxRate_Setup = Nothing
    End Sub

    ''' <summary>
    ''' After a successful save the form is cleared and both grids are reinitialized, so the summary
    ''' grid is rebuilt and the saved code is reflected there.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Dim objInterco_TaxRate_Setup As clsInterco_TaxRate_Setup = pclsInterco_TaxRate_Setup
        If objInterco_TaxRate_Setup.gf_ValidateUserSecurities(True) Then
            If objInterco_TaxRate_Setup.gf_Validate(objError, txtCode, txtDescription, sFinCode) Then
                If objInterco_TaxRate_Setup.gf_SaveRecord(sFinCode, dgvDetail, txtCode, txtDescription, dsPeriod, Me.Name) Then
                    ClearForm()
                    objInterco_TaxRate_Setup.gf_IntializeForm(dgvSummary)
                    objInterco_TaxRate_Setup.gf_IntializeForm(dgvDetail, dsPeriod)
                    mblnDirty = clsData.Modified.NoChange
                    txtCode.Focus()
                End If
            End If
        End If

        objInterco_TaxRate_Setup = Nothing
    End Sub

    ''' <summary>
    ''' Security check, then the confirmation prompt (given iDeleteDirty), then the helper's delete
    ''' validation, then the delete. Only a completed delete resets the form and returns to the
    ''' summary tab.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim objInterco_TaxRate_Setup As clsInterco_TaxRate_Setup = pclsInterco_TaxRate_Setup
        If objInterco_TaxRate_Setup.gf_ValidateUserSecurities(False) Then
            If clsData.gf_DeleteInfo(iDeleteDirty, False) = System.Windows.Forms.DialogResult.Yes Then
                If objInterco_TaxRate_Setup.gf_ValidateDelete(sFinCode) Then
                    If objInterco_TaxRate_Setup.gf_DeleteRecord(sFinCode, True, Me.Name) Then
                        ClearForm()
                        objInterco_TaxRate_Setup.gf_IntializeForm(dgvSummary)
                        objInterco_TaxRate_Setup.gf_IntializeForm(dgvDetail, dsPeriod)
                        iDeleteDirty = 0
                        mblnDirty = clsData.Modified.NoChange
                        tabInfomation.SelectTab("tabpSummary")
                        txtCode.Focus()
                    End If
                End If
            End If
        End If

        objInterco_TaxRate_Setup = Nothing
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        ' The prompt uses the dirty flag. A Yes answer takes the save-and-close path, which closes
        ' only if validation and save succeed.
        Dim dlgClose As System.Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = System.Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = System.Windows.Forms.DialogResult.No Then
            ' This is cleared only when the user chose not to save, so a later close does not prompt
            ' again for the same edits.
            mblnDirty = clsData.Modified.NoChange
        End If
        ' Cleared only after the prompt and any save have finished, so tabpDetails_Leave stays
        ' suppressed for that whole time.
        iClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        Dim objInterco_TaxRate_Setup As clsInterco_TaxRate_Setup = pclsInterco_TaxRate_Setup

        ' A Yes answer saves before moving and moves only if the save succeeds. Any other answer
        ' moves without saving and drops the current edits.
        If clsData.gf_NavigateRecord(mblnDirty) = System.Windows.Forms.DialogResult.Yes Then
            If objInterco_TaxRate_Setup.gf_ValidateUserSecurities(True) Then
                If objInterco_TaxRate_Setup.gf_Validate(objError, txtCode, txtDescription, sFinCode) Then
                    If objInterco_TaxRate_Setup.gf_SaveRecord(sFinCode, dgvDetail, txtCode, txtDescription, dsPeriod, Me.Name) Then
                        ClearForm()
                        objInterco_TaxRate_Setup.gf_IntializeForm(dgvSummary)
                        objInterco_TaxRate_Setup.gf_IntializeForm(dgvDetail, dsPeriod)
                        ' The summary grid is reinitialized before the move, and iCurRow is then
                        ' used as an index into the rebuilt rows.
                        NavigateDown()
                        txtCode.Focus()
                    End If
                End If
            End If
        Else
            NavigateDown()
            txtCode.Focus()
        End If

        objInterco_TaxRate_Setup = Nothing
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        Dim objInterco_TaxRate_Setup As clsInterco_TaxRate_Setup = pclsInterco_TaxRate_Setup

        ' Mirrors the down button: save first on Yes, otherwise move straight to the previous row.
        If clsData.gf_NavigateRecord(mblnDirty) = System.Windows.Forms.DialogResult.Yes Then
            If objInterco_TaxRate_Setup.gf_ValidateUserSecurities(True) Then
                If objInterco_TaxRate_Setup.gf_Validate(objError, txtCode, txtDescription, sFinCode) Then
                    If objInterco_TaxRate_Setup.gf_SaveRecord(sFinCode, dgvDetail, txtCode, txtDescription, dsPeriod, Me.Name) Then
                        ClearForm()
                        objInterco_TaxRate_Setup.gf_IntializeForm(dgvSummary)
                        objInterco_TaxRate_Setup.gf_IntializeForm(dgvDetail, dsPeriod)
                        NavigateUp()
                        txtCode.Focus()
                    End If
                End If
            End If
        Else
            NavigateUp()
            txtCode.Focus()
        End If

        objInterco_TaxRate_Setup = Nothing
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Skipped while the close handler is prompting, so the user is not asked twice.
        If iClickTime = 1 Then Exit Sub
        ' Acts only when the tab control itself has focus, which is the case when the user clicks
        ' a tab header.
        If tabInfomation.Focused = True Then
            Dim objInterco_TaxRate_Setup As clsInterco_TaxRate_Setup = pclsInterco_TaxRate_Setup

            ' Yes saves through the save-and-new path. Any other answer discards the details and
            ' resets the grids and flags.
            If clsData.gf_CloseForm(mblnDirty) = System.Windows.Forms.DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                objInterco_TaxRate_Setup.gf_ClearForm(Me)
                ClearForm()
                objInterco_TaxRate_Setup.gf_IntializeForm(dgvSummary)
                objInterco_TaxRate_Setup.gf_IntializeForm(dgvDetail, dsPeriod)
                mblnDirty = clsData.Modified.NoChange
                iDeleteDirty = 0
            End If

            objInterco_TaxRate_Setup = Nothing
        End If
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary tab. Returning to it fully resets the details, the errors, the
        ' flags and the loaded code.
        If tabInfomation.SelectedIndex = 0 Then
            Dim objInterco_TaxRate_Setup As clsInterco_TaxRate_Setup = pclsInterco_TaxRate_Setup

            objInterco_TaxRate_Setup.gf_ClearForm(Me)

            ClearForm()
            objInterco_TaxRate_Setup.gf_IntializeForm(dgvSummary)
            objInterco_TaxRate_Setup.gf_IntializeForm(dgvDetail, dsPeriod)
            objInterco_TaxRate_Setup = Nothing
            objError.Clear()
            mblnDirty = clsData.Modified.NoChange
            iDeleteDirty = 0
            sFinCode = ""
        Else
            txtCode.Focus()
            ' Switching to the details tab by itself is not treated as an edit.
            mblnDirty = clsData.Modified.NoChange
        End If
    End Sub

    ''' <summary>
    ''' Stops at the first summary row.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            ' iCurRow changes only after the retrieval succeeds. An exception is reported and
            ' leaves the position where it was.
            If iCurRow > 0 Then
                sFinCode = CStr(dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_TaxRateCode").Value)
                RetrieveFormData()
                mblnDirty = clsData.Modified.NoChange
                ' Example: iCurRow 3 loads row 2 and becomes 2. At 0, nothing happens.
                iCurRow -= 1
            End If
        Catch rowex As Exception
            gclsError.gf_ErrorHandler(rowex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Try
            ' Example: with 5 summary rows the last index is 4, so at iCurRow 4 nothing happens.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = CStr(dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_TaxRateCode").Value)
                RetrieveFormData()
                mblnDirty = clsData.Modified.NoChange
                iCurRow += 1
            End If
        Catch rowex As Exception
            gclsError.gf_ErrorHandler(rowex)
        End Try
    End Sub

    Private Sub RetrieveFormData()
        With pclsInterco_TaxRate_Setup
            ' The helper fills the detail grid, the text boxes and dsPeriod for sFinCode.
            .gf_RetrieveRecord(sFinCode, dgvDetail, txtCode, txtDescription, dsPeriod)
            ' Marks a stored record as loaded so the delete confirmation knows there is something
            ' to delete.
            iDeleteDirty = 1
        End With
    End Sub

    ''' <summary>
    ''' Resets the details tab and the period data but leaves the summary grid alone. Callers that
    ''' need a fresh summary reinitialize it themselves.
    ''' </summary>
    Private Sub ClearForm()

        With pclsInterco_TaxRate_Setup
            .gf_ClearForm(Me)
            .gf_IntializeForm(dgvDetail, dsPeriod)
        End With
        sFinCode = ""
        objError.Clear()
    End Sub

    ''' <summary>
    ''' Typing in either text box marks the form dirty and clears all validation markers, not only
    ''' the one on the edited box.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged, txtDescription.TextChanged
        mblnDirty = clsData.Modified.Change
        objError.Clear()
    End Sub

#End Region

End Class
