' Keeps this form's account grids, detail grids and single level 4 view in step with shared
' selection state, and resets that state when the form is cleared, reloaded or a record is
' deleted. dgv_Common can first rewrite mapping amounts from dtblMapping. It then rebuilds the
' level 2, 3 and 4 grids in that order, reapplying each stored row index and selection flag before
' filling the matching detail grid and total. It ends with the single level 4 view. The indexes
' and flags it reads are set by dgvGoToL4DGVCommon, ClearFormDetail and other handlers of the
' class, so they must fit the rebuilt grids.
#Region " Imports "
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports System.Drawing.Printing
Imports RalviRel.clsString
#End Region

Partial Public Class Trx_Compare_Tool
    Inherits bsForm

#Region " dgvGoToL4DGVCommon "
    ''' <summary>
    ''' Finds the level 4 row whose COA_Code cell Tag equals sFinCode, selects and scrolls to it,
    ''' refills the level 4 detail grid and total, then shows the level 4 tab; an empty level 4 grid
    ''' leaves everything unchanged.
    ''' </summary>
    Private Sub dgvGoToL4DGVCommon(ByRef sFinCode As String)
        Dim i As Integer
        Dim intMatchRow As Integer = 0

        If dgvLevel4.Rows.Count > 0 Then
            For i = 0 To dgvLevel4.Rows.Count - 1
                If dgvLevel4.Rows(i).Cells("COA_Code").Tag = sFinCode Then
                    intMatchRow = i
                    Exit For
                End If
            Next
            ' If no row's Tag matches sFinCode, intMatchRow keeps its start value of 0, so the
            ' first level 4 row is selected instead.
            iL4DGVSelectRowIndex = intMatchRow
            ' Setting the flag makes a later dgv_Common rebuild reselect this row and refill its
            ' detail.
            blnL4DGVSelectCell = True
            ' The row is made visible before its cell is selected, so a row hidden by the
            ' visibility check boxes can still be shown as the target.
            dgvLevel4.Rows(iL4DGVSelectRowIndex).Visible = True
            dgvLevel4.Rows(iL4DGVSelectRowIndex).Cells("COA_Code").Selected = True
            If iL4DGVSelectRowIndex <> -1 Then
                pclsCommonCode.AutoChanged_DGV_VerticalScrollRowIndex_Display(dgvLevel4, iL4DGVSelectRowIndex)
            End If
            With pclsTrxCompareTool
                .gf_InitializeDGVAccountDetail(dgvLevel4Detail, True)
                .gs_InitializeDGVAccountDetailData(dgvLevel4.Rows(iL4DGVSelectRowIndex).Cells("COA_Code").Tag, 4, dtblMapping, dgvLevel4Detail, chkL4HideTB)
                pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel4Detail, txtLevel4Total)
            End With
            tabComparing.SelectTab("TabCompareL4")
        End If
    End Sub
#End Region

#Region " dgv Common Function "
    ''' <summary>
    ''' When blnDGVMappingReGetAmt is True, refreshes the mapping Amount column first, then redraws
    ''' every level grid from the current tables and stored selections.
    ''' </summary>
    Private Sub dgv_Common(ByRef blnDGVMappingReGetAmt As Boolean)
        Dim i As Integer, Secondstep As String, replace As String, rowsMapCount() As DataRow

        With pclsTrxCompareTool
            If blnDGVMappingReGetAmt = True Then
                If dgvMapping.Rows.Count > 0 Then
                    For i = 0 To dgvMapping.Rows.Count - 1
                        Secondstep = dgvMapping.Rows(i).Cells("Code").Value
                        ' Single quotes are doubled for the DataTable filter syntax, so a code A'1
                        ' becomes the filter AccSource = 'A''1' and still matches the literal A'1.
                        replace = Secondstep.Replace("'", "''")
                        rowsMapCount = dtblMapping.Select("AccSource = '" & replace & "'")

                        ' Only the first matching mapping row's TBAmt is shown; a code with no
                        ' match shows "0".
                        If rowsMapCount.Length > 0 Then
                            dgvMapping.Rows(i).Cells("Amount").Value = clsExtended.FormatNumber(rowsMapCount(0).Item("TBAmt"), False)
                        Else
                            dgvMapping.Rows(i).Cells("Amount").Value = "0"
                        End If
                    Next
                End If
            End If

            ' The mapping detail is rebuilt only when a mapping row was selected, using the stored
            ' iMappingDGVSelectRowIndex and that row's level three and level two codes.
            If blnMappingDGVSelectCell = True Then
                .gf_InitializeDGVMapDetail(dgvMappingDetail)
                .gs_InitializeDGVMappingDetailData(dgvMapping.Rows(iMappingDGVSelectRowIndex).Cells("COA_Code").Tag, dgvMapping.Rows(iMappingDGVSelectRowIndex).Cells("Fin_COA_LevelThree_Code").Value, dgvMapping.Rows(iMappingDGVSelectRowIndex).Cells("Fin_COA_LevelTwo_Code").Value, dtblL4, dtblL3, dtblL2, dgvMappingDetail)
            End If

            ' Each level follows the same order: rebuild the grid from its table, reapply row
            ' visibility from its check boxes, then, if a row was selected, reselect it and fill
            ' its detail grid and total.
            .gf_InitializeDGVL2(dgvLevel2, dtblL2)
            .gf_InitializeDGVAccountRowVisible(dgvLevel2, chkL2VarZero, chkL2NetVar, chkL2ExpectedValue, iL2DGVSelectRowIndex, 2, chkL2Amt)
            If blnL2DGVSelectCell = True Then
                ' The stored index must still be in range for the rebuilt grid, because it is used
                ' directly as a row index.
                dgvLevel2.Rows(iL2DGVSelectRowIndex).Cells("COA_LevelTwo_Code").Selected = True
                .gf_InitializeDGVAccountDetail(dgvLevel2Detail, False)
                .gs_InitializeDGVAccountDetailData(dgvLevel2.Rows(iL2DGVSelectRowIndex).Cells("COA_LevelTwo_Code").Tag, 2, dtblMapping, dgvLevel2Detail, chkL2HideTB)
                pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel2Detail, txtLevel2Total)
                ' Only levels 2 and 3 also fill a child grid: level 2 lists its level 3 rows from
                ' dtblL3.
                .gf_InitializeDGVL2L3(dgvL2L3)
                pclsCommonCode.gs_InitializeDGVL2L3Data(dgvLevel2.Rows(iL2DGVSelectRowIndex).Cells("COA_LevelTwo_Code").Tag, dtblL3, dgvL2L3)
            End If

            .gf_InitializeDGVL3(dgvLevel3, dtblL3)
            .gf_InitializeDGVAccountRowVisible(dgvLevel3, chkL3VarZero, chkL3NetVar, chkL3ExpectedValue, iL3DGVSelectRowIndex, 3, chkL3Amt)
            If blnL3DGVSelectCell = True Then
                dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells("COA_LevelThree_Code").Selected = True
                .gf_InitializeDGVAccountDetail(dgvLevel3Detail, False)
                .gs_InitializeDGVAccountDetailData(dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells("COA_LevelThree_Code").Tag, 3, dtblMapping, dgvLevel3Detail, chkL3HideTB)
                pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel3Detail, txtLevel3Total)
                ' Level 3 lists its level 4 rows from dtblL4.
                .gf_InitializeDGVL3L4(dgvL3L4)
                pclsCommonCode.gs_InitializeDGVL3L4Data(dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells("COA_LevelThree_Code").Tag, dtblL4, dgvL3L4)
            End If

            .gf_InitializeDGVL4(dgvLevel4, dtblL4)
            .gf_InitializeDGVAccountRowVisible(dgvLevel4, chkL4VarZero, chkL4NetVar, chkL4ExpectedValue, iL4DGVSelectRowIndex, 4, chkL4Amt)
            If blnL4DGVSelectCell = True Then
                dgvLevel4.Rows(iL4DGVSelectRowIndex).Cells("COA_Code").Selected = True
                ' Level 4 detail is initialised with True, as in dgvGoToL4DGVCommon, while levels
                ' 2 and 3 pass False.
                .gf_InitializeDGVAccountDetail(dgvLevel4Detail, True)
                .gs_InitializeDGVAccountDetailData(dgvLevel4.Rows(iL4DGVSelectRowIndex).Cells("COA_Code").Tag, 4, dtblMapping, dgvLevel4Detail, chkL4HideTB)
                pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel4Detail, txtLevel4Total)
            End If
        End With

        dgvSingleL4_Common()
    End Sub
#End Region

#Region " dgvSingleL4_Common "
    Private Sub dgvSingleL4_Common()
        With pclsTrxCompareTool
            ' The single level 4 view is refreshed only when the level 4 filter has non-blank text
            ' after trimming; otherwise it is left as it was.
            If cboFilterLevel4.Text.Trim <> "" Then
                dgvSingleL4_CommonDetail()
            End If
        End With
    End Sub
#End Region

#Region " dgvSingleL4_CommonDetail "
    ''' <summary>
    ''' Builds the grid, fills it from the filter, category, entity, mapping and TB data, hides rows
    ''' per the mapping check boxes, then computes the totals and the bottom summary boxes for the
    ''' chosen level 4 code.
    ''' </summary>
    Private Sub dgvSingleL4_CommonDetail()
        With pclsTrxCompareTool
            .gf_InitializeDGVSingleL4(dgvSingleL4)
            .gs_InitializeDGVSingleL4(cboFilterLevel4, cboMainCat, cboSubCat, dtblMapping, cboEntity, dtblTB, dgvSingleL4)
            .gf_InitializeDGVSingleL4RowVisible(dgvSingleL4, cboFilterLevel4, dtblMapping, chkMapL4, chkUnMap, chkMapWithError, dtblL4, chkMapWithoutError)
            .gs_Compute_SingleL4Total(dgvSingleL4, txtSingleL4TotalTBAmt, txtSingleL4TotalMappedAmt)
            .gs_InitializeSingleL4Bottom(txtSingleL4MapAmt, txtSingleL4ExpResult, txtSingleL4Var, txtSingleL4Adj, txtSingleL4NetVar, cboFilterLevel4, dtblL4)
        End With
    End Sub
#End Region

#Region " dgvSingleL4 Cellclick "
    ''' <summary>
    ''' A click in column index 4 of a data row passes that row's Code to dgvGoToMappingDGVCommon;
    ''' header clicks (RowIndex -1) and an empty mapping grid are ignored.
    ''' </summary>
    Private Sub dgvSingleL4_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSingleL4.CellClick
        Dim sFinCode As String
        With dgvSingleL4
            If .SelectedCells.Count > 0 Then
                If e.ColumnIndex = 4 Then
                    If e.RowIndex <> -1 Then
                        If dgvMapping.Rows.Count > 0 Then
                            sFinCode = dgvSingleL4.Rows(e.RowIndex).Cells("Code").Value
                            dgvGoToMappingDGVCommon(sFinCode)
                        End If
                    End If
                End If
            End If
        End With
    End Sub
#End Region

#Region " Summary Grid Event "

    ''' <summary>
    ''' Starts a new entry: bIsLoadForm stays True while the form is cleared and reinitialised, and
    ''' both dirty markers are then reset to No.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        With pclsTrxCompareTool
            bIsLoadForm = True
            .gf_ClearForm(Me)
            .gf_IntializeForm(dgvSummary, cboEntity, lblPeriod, cboPeriod, cboVersion, cboMappingSort, cboFilterLevel4, cboRedunLevel4, cboMainCat)
            ClearForm()
            bIsLoadForm = False
        End With
        ' End Procedure
        txtCode.Focus()
        mblnDirty = clsData.Modified.No
        iDeleteDirty = clsData.Modified.No
        tabInfomation.SelectTab("tabpDetails")
    End Sub

    ''' <summary>
    ''' Opens the summary row under the cursor: its index and Fin_Compare_Tool_Code go into the form
    ''' fields iCurRow and sFinCode before RetrieveFormData runs.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' Start Procedure
        If dgvSummary.dgvData.RowCount <= 0 Then Return

        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_Compare_Tool_Code").Value

        ' bIsLoadForm is held True only for the duration of the data load.
        bIsLoadForm = True
        RetrieveFormData()
        bIsLoadForm = False

        ' End Procedure
        tabInfomation.SelectTab("tabpDetails")
        cboEntity.Focus()
        ' After a load, iDeleteDirty is Yes and mblnDirty is No; the delete toolbar handler passes
        ' iDeleteDirty to clsData.gf_DeleteTrans.
        iDeleteDirty = clsData.Modified.Yes
        mblnDirty = clsData.Modified.No
    End Sub
#End Region
#Region " Clear Form "

    ''' <summary>
    ''' Clears the current record code, unlocks entity, period and version, resets all detail
    ''' controls and hides the comparison tabs.
    ''' </summary>
    Private Sub ClearForm()
        sFinCode = ""
        cboEntity.Enabled = True
        cboPeriod.Enabled = True
        cboVersion.Enabled = True
        ClearFormDetail()
        tabComparing.Visible = False
    End Sub

    Private Sub ClearFormDetail()
        txtTBDebit.Text = "0"
        txtTBCredit.Text = "0"
        txtTBNet.Text = "0"
        ' Mapping sort is reset by ParameterID through ReturnID.
        cboMappingSort.ReturnID("20", "ParameterID")
        chkMapHideMap.Checked = False
        ' Each level's index goes back to 0 and its flag to False, so dgv_Common reselects no row
        ' until the user picks one again.
        iMappingDGVSelectRowIndex = 0
        blnMappingDGVSelectCell = False
        chkL2Amt.Checked = True
        chkL2ExpectedValue.Checked = False
        chkL2VarZero.Checked = False
        chkL2NetVar.Checked = False
        txtLevel2Total.Text = "0"
        chkL2HideTB.Checked = True
        iL2DGVSelectRowIndex = 0
        blnL2DGVSelectCell = False
        chkL3Amt.Checked = True
        chkL3ExpectedValue.Checked = False
        chkL3VarZero.Checked = False
        chkL3NetVar.Checked = False
        txtLevel3Total.Text = "0"
        chkL3HideTB.Checked = True
        iL3DGVSelectRowIndex = 0
        blnL3DGVSelectCell = False
        chkL4Amt.Checked = True
        chkL4ExpectedValue.Checked = False
        chkL4VarZero.Checked = False
        chkL4NetVar.Checked = False
        txtLevel4Total.Text = "0"
        chkL4HideTB.Checked = True
        iL4DGVSelectRowIndex = 0
        blnL4DGVSelectCell = False
        ' Category filters start unchecked, disabled and blank, and only the mapped level 4 filter
        ' starts checked.
        chkMainCatFilter.Checked = False
        chkMainCatFilter.Enabled = False
        chkSubCatFilter.Checked = False
        chkSubCatFilter.Enabled = False
        cboMainCat.Text = ""
        cboMainCat.Enabled = False
        cboSubCat.Text = ""
        cboSubCat.Enabled = False
        chkMapL4.Checked = True
        chkUnMap.Checked = False
        chkMapWithError.Checked = False
        chkMapWithoutError.Checked = False
        ClearFormSingleL4Bottom()
        ' The TB comparison tab is selected as the starting tab.
        tabComparing.SelectTab("TabCompareTB")
    End Sub

    ''' <summary>
    ''' Zeros the seven single level 4 total and bottom summary boxes.
    ''' </summary>
    Private Sub ClearFormSingleL4Bottom()
        txtSingleL4TotalTBAmt.Text = "0"
        txtSingleL4TotalMappedAmt.Text = "0"
        txtSingleL4MapAmt.Text = "0"
        txtSingleL4ExpResult.Text = "0"
        txtSingleL4Var.Text = "0"
        txtSingleL4Adj.Text = "0"
        txtSingleL4NetVar.Text = "0"
    End Sub
#End Region
#Region " toolBar Click "
    ''' <summary>
    ''' Deletes the current record only after four checks pass in turn: user security, confirmation
    ''' via gf_DeleteTrans returning Yes, record validation of sFinCode and period, then
    ''' gf_DeleteRecord itself.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsTrxCompareTool
            If .gf_ValidateUserSecurities(False) = True Then
                If clsData.gf_DeleteTrans(iDeleteDirty) = Windows.Forms.DialogResult.Yes Then
                    If .gf_ValidateRecord(ErrorProvider, sFinCode, True, cboPeriod) = True Then
                        If .gf_DeleteRecord(sFinCode, cboEntity, cboPeriod, cboVersion, True, Name) Then
                            ' On success the form is reset with the same steps as a new entry,
                            ' except gf_ClearForm runs before bIsLoadForm is set to True.
                            .gf_ClearForm(Me)
                            bIsLoadForm = True
                            .gf_IntializeForm(dgvSummary, cboEntity, lblPeriod, cboPeriod, cboVersion, cboMappingSort, cboFilterLevel4, cboRedunLevel4, cboMainCat)
                            ClearForm()
                            bIsLoadForm = False
                            mblnDirty = clsData.Modified.No
                            iDeleteDirty = clsData.Modified.No
                            txtCode.Focus()
                            tabInfomation.SelectTab("tabpDetails")
                        End If
                    End If
                End If
            End If
        End With
    End Sub
#End Region
End Class
