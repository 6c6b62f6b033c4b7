' Handles the form's toolbar buttons and tab clicks for a comparison record: save and close, save
' and start a new record, close, and moving up or down through the summary grid. Every save path
' runs the same chain on pclsTrxCompareTool: a security check, then validation, then gf_SaveRecord
' with the full set of form controls and data tables. The chain stops at the first step that
' returns False. After a save the form is cleared and reinitialized while bIsLoadForm is True, and
' mblnDirty is reset. Navigation uses iCurRow as the current position in dgvSummary and loads the
' neighbouring record through sFinCode.
Imports RalviRel
Imports FMergeBusiness
Partial Public Class Trx_Compare_Tool
    Inherits bsForm


#Region "Event"
    ' Ghi nhận lại
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        ' Because the Ifs are nested, the form closes only when the security check, validation and
        ' save all succeed; any False leaves the form open with its edits.
        With pclsTrxCompareTool
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(ErrorProvider, sFinCode, txtCode, txtDescription, cboEntity, cboPeriod, cboVersion, dgvTB) Then
                    If .gf_SaveRecord(sFinCode, txtCode, txtDescription, cboEntity, cboPeriod, cboVersion, dtblTB, dtblMapping, dtblJr, dtblL2, dtblL3, dtblL4, cboMappingSort, chkMapHideMap, _
                         chkL2VarZero, chkL2NetVar, chkL2ExpectedValue, chkL3VarZero, chkL3NetVar, chkL3ExpectedValue, chkL4VarZero, chkL4NetVar, chkL4ExpectedValue, cboFilterLevel4, chkUnMap, chkMapL4, _
                           chkMapWithError, chkMapWithoutError, Me.Name, chkL2Amt, chkL3Amt, chkL4Amt, chkMainCatFilter, chkSubCatFilter, chkL2HideTB, chkL3HideTB, chkL4HideTB, dtblL2Note, dtblL3Note, dtblL4Note) Then
                        ' The dirty flag is cleared before Close, so any later check of it sees
                        ' the record as saved.
                        mblnDirty = clsData.Modified.No
                        Me.Close()
                    End If
                End If
            End If

        End With
    End Sub
    ' Ghi nhận và tạo mới
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        ' Any exception from validation, saving or reinitializing is caught here without a
        ' message, and the form stays in whatever state it had reached.
        Try
            With pclsTrxCompareTool
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, sFinCode, txtCode, txtDescription, cboEntity, cboPeriod, cboVersion, dgvTB) Then
                        If .gf_SaveRecord(sFinCode, txtCode, txtDescription, cboEntity, cboPeriod, cboVersion, dtblTB, dtblMapping, dtblJr, dtblL2, dtblL3, dtblL4, cboMappingSort, chkMapHideMap, _
                         chkL2VarZero, chkL2NetVar, chkL2ExpectedValue, chkL3VarZero, chkL3NetVar, chkL3ExpectedValue, chkL4VarZero, chkL4NetVar, chkL4ExpectedValue, cboFilterLevel4, chkUnMap, chkMapL4, _
                         chkMapWithError, chkMapWithoutError, Me.Name, chkL2Amt, chkL3Amt, chkL4Amt, chkMainCatFilter, chkSubCatFilter, chkL2HideTB, chkL3HideTB, chkL4HideTB, dtblL2Note, dtblL3Note, dtblL4Note) Then
                            ' bIsLoadForm stays True across clearing, reinitializing and
                            ' ClearForm, and is set False only after all three, so that whole span
                            ' counts as loading.
                            bIsLoadForm = True
                            .gf_ClearForm(Me)
                            ' A new blank record gets iDeleteDirty No, while NavigateUp and
                            ' NavigateDown set it Yes after loading an existing record.
                            iDeleteDirty = clsData.Modified.No
                            bIsLoadForm = True
                            .gf_IntializeForm(dgvSummary, cboEntity, lblPeriod, cboPeriod, cboVersion, cboMappingSort, cboFilterLevel4, cboRedunLevel4, cboMainCat)
                            ClearForm()
                            bIsLoadForm = False
                            txtCode.Focus()
                            mblnDirty = clsData.Modified.No
                            ' The form ends on the details tab with focus in the code box, ready
                            ' for the next record; the dirty flag is cleared after these UI
                            ' changes.
                            tabInfomation.SelectTab("tabpDetails")
                            mblnDirty = clsData.Modified.No
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            ' DO nothing
        End Try
    End Sub
    ' Đóng Form
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' iClickTime is Yes only while this handler runs and is set back to No at the end,
        ' whatever the dialog answer was.
        iClickTime = clsData.Modified.Yes
        ' Đóng                   
        Dim dlgClose As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        ' gf_CloseForm is given mblnDirty. Yes goes through save and close, so the form closes
        ' only if that save succeeds. No discards the edits by clearing the flag. Any other result
        ' leaves the flag as it was.
        If dlgClose = Windows.Forms.DialogResult.Yes Then
           tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            mblnDirty = clsData.Modified.No
        End If
        iClickTime = clsData.Modified.No
    End Sub

    ''' <summary>
    ''' gf_NavigateRecord is given the dirty flag. Yes means save first and then move; any other
    ''' answer moves at once without saving. If validation or the save fails, the form does not
    ''' move.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsTrxCompareTool
            ' Navigate Record
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, sFinCode, txtCode, txtDescription, cboEntity, cboPeriod, cboVersion, dgvTB) Then
                        If .gf_SaveRecord(sFinCode, txtCode, txtDescription, cboEntity, cboPeriod, cboVersion, dtblTB, dtblMapping, dtblJr, dtblL2, dtblL3, dtblL4, cboMappingSort, chkMapHideMap, _
                         chkL2VarZero, chkL2NetVar, chkL2ExpectedValue, chkL3VarZero, chkL3NetVar, chkL3ExpectedValue, chkL4VarZero, chkL4NetVar, chkL4ExpectedValue, cboFilterLevel4, chkUnMap, chkMapL4, _
                         chkMapWithError, chkMapWithoutError, Me.Name, chkL2Amt, chkL3Amt, chkL4Amt, chkMainCatFilter, chkSubCatFilter, chkL2HideTB, chkL3HideTB, chkL4HideTB, dtblL2Note, dtblL3Note, dtblL4Note) Then
                            ' This is the same clear and reinitialize sequence as save and new,
                            ' followed by a move to the previous row.
                            bIsLoadForm = True
                            .gf_ClearForm(Me)
                            bIsLoadForm = True
                            .gf_IntializeForm(dgvSummary, cboEntity, lblPeriod, cboPeriod, cboVersion, cboMappingSort, cboFilterLevel4, cboRedunLevel4, cboMainCat)
                            ClearForm()
                            bIsLoadForm = False
                            txtCode.Focus()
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
    ''' Mirrors the Up handler, but moves one row down through NavigateDown.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsTrxCompareTool
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, sFinCode, txtCode, txtDescription, cboEntity, cboPeriod, cboVersion, dgvTB) Then
                        If .gf_SaveRecord(sFinCode, txtCode, txtDescription, cboEntity, cboPeriod, cboVersion, dtblTB, dtblMapping, dtblJr, dtblL2, dtblL3, dtblL4, cboMappingSort, chkMapHideMap, _
                      chkL2VarZero, chkL2NetVar, chkL2ExpectedValue, chkL3VarZero, chkL3NetVar, chkL3ExpectedValue, chkL4VarZero, chkL4NetVar, chkL4ExpectedValue, cboFilterLevel4, chkUnMap, chkMapL4, _
                      chkMapWithError, chkMapWithoutError, Me.Name, chkL2Amt, chkL3Amt, chkL4Amt, chkMainCatFilter, chkSubCatFilter, chkL2HideTB, chkL3HideTB, chkL4HideTB, dtblL2Note, dtblL3Note, dtblL4Note) Then
                            bIsLoadForm = True
                            .gf_ClearForm(Me)
                            bIsLoadForm = True
                            .gf_IntializeForm(dgvSummary, cboEntity, lblPeriod, cboPeriod, cboVersion, cboMappingSort, cboFilterLevel4, cboRedunLevel4, cboMainCat)
                            ClearForm()
                            bIsLoadForm = False
                            txtCode.Focus()
                            tabInfomation.SelectTab("tabpDetails")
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
    ''' Moves to the row above iCurRow in dgvSummary. For example, iCurRow = 3 reads the code from
    ''' row 2, loads it, and sets iCurRow to 2; at iCurRow = 0 nothing happens.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            If iCurRow > 0 Then
                ' sFinCode is set before RetrieveFormData, so the load runs with the neighbouring
                ' row's code.
                sFinCode = CStr(dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_Compare_Tool_Code").Value)
                bIsLoadForm = True
                RetrieveFormData()
                bIsLoadForm = False
                ' After an existing record is loaded, iDeleteDirty becomes Yes and mblnDirty No,
                ' so the freshly loaded data counts as unchanged.
                iDeleteDirty = clsData.Modified.Yes
                mblnDirty = clsData.Modified.No

                ' iCurRow changes only after the load succeeds; if RetrieveFormData throws, the
                ' index stays on the old row and the exception goes to gclsError.
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    Private Sub NavigateDown()
        Try
            ' This is the upper bound check. With 5 rows, iCurRow = 4 is the last index, so
            ' nothing moves; at iCurRow = 3, row 4 is loaded and iCurRow becomes 4.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = CStr(dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_Compare_Tool_Code").Value)
                bIsLoadForm = True
                RetrieveFormData()
                bIsLoadForm = False
                iDeleteDirty = clsData.Modified.Yes
                mblnDirty = clsData.Modified.No
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Clicking the tab control while the first tab is selected resets the form to its initialized
    ''' state and clears both dirty flags, so pending edits are dropped without a prompt.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        If tabInfomation.SelectedIndex = 0 Then
            With pclsTrxCompareTool
                bIsLoadForm = True
                .gf_ClearForm(Me)
                .gf_IntializeForm(dgvSummary, cboEntity, lblPeriod, cboPeriod, cboVersion, cboMappingSort, cboFilterLevel4, cboRedunLevel4, cboMainCat)
                ClearForm()
                bIsLoadForm = False
            End With
            ' Clearing ErrorProvider removes error marks left by an earlier failed gf_Validate.
            ErrorProvider.Clear()
            mblnDirty = clsData.Modified.No
            iDeleteDirty = clsData.Modified.No
        Else
            ' On the detail tab the comparison always opens on TabCompareTB. The dirty flag is
            ' cleared only if it was clear before, so pending edits keep their save prompt.
            Dim blnWasClean As Boolean = (mblnDirty = clsData.Modified.No)
            txtCode.Focus()
            tabComparing.SelectTab("TabCompareTB")
            If blnWasClean Then mblnDirty = clsData.Modified.No
        End If
    End Sub
End Class
