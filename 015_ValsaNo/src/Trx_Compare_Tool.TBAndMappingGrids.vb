' Handles the form's grid and filter events: the Level 4 filter boxes, the mapping sort box, and
' the trial balance, mapping, mapping-detail and Level 2 grids. Each edit or removal writes the
' change into its backing table through pclsTrxCompareTool. It then recomputes dtblTB,
' dtblMapping, dtblL2, dtblL3 and dtblL4 together and calls dgv_Common to refresh the other views.
' bIsLoadForm is shared by these handlers and mutes them while grids and boxes are filled by code.
' bCellIsChange and bMappingCellIsChange are set when a value changes and cleared once the edit is
' committed, so each real change is recomputed once.
#Region "Partial Class"
Partial Public Class Trx_Compare_Tool
    Inherits DrateTix.bsForm

#Region "Controls"
#End Region

#Region "Smart Screen"
#End Region

#Region "Common Code"
#End Region

#Region "Properties"
#End Region

#Region "Variables"

    '// Control Background
    '//
    '//For Error Provider
    '//
    '//If Cell Value is Change
    '//If Cell Value is Change in Mapping Tab
    '//Datatable

#End Region

#Region "Control Event"

#Region "Tab Comparing L4 Event"

    '// Insert Mapping Datatable Value in Single Level 4 DG Control When the text value is changed.
    '//
    Private Sub cboMainCat_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMainCat.TextChanged
        ' Both checks test bIsLoadForm, so text set by code during loading neither clears errors
        ' nor rebuilds the grid.
        If Not bIsLoadForm Then ErrorProvider.Clear()
        If Not bIsLoadForm Then
            If cboMainCat.Text.Trim <> "" Then
                ' Setting this text raises cboSubCat_TextChanged, which also runs
                ' objLookUpSingleL4Common while bIsLoadForm is False.
                cboSubCat.Text = ""
                ' The subcategory list is rebuilt from the chosen main category before the filter
                ' checkbox is enabled.
                pclsTrxCompareTool.gf_IntializecboSubCat(cboMainCat, cboSubCat)
                chkSubCatFilter.Enabled = True
                ' The subcategory box is editable only while the filter checkbox is ticked, and
                ' only then is the subcategory data loaded against cboFilterLevel4.
                If chkSubCatFilter.Checked = True Then
                    cboSubCat.Enabled = True
                    pclsTrxCompareTool.gs_InitializeSubCatData(cboFilterLevel4, cboSubCat)
                Else
                    cboSubCat.Enabled = False
                End If
            Else
                ' An empty or blank main category clears the subcategory and disables both the box
                ' and its filter checkbox, so no subcategory filter can apply.
                cboSubCat.Text = ""
                cboSubCat.Enabled = False
                chkSubCatFilter.Enabled = False
            End If
            ' Runs in both branches, so the Level 4 grid always follows the current main category.
            objLookUpSingleL4Common()
        End If
    End Sub

    '// Insert Mapping Datatable Value in Single Level 4 DG Control When the text value is changed.
    '//
    Private Sub cboSubCat_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSubCat.TextChanged
        If Not bIsLoadForm Then ErrorProvider.Clear()
        If Not bIsLoadForm Then objLookUpSingleL4Common()
    End Sub

    ''' <summary>
    ''' Rebuilds the single Level 4 grid in a fixed order: load rows, apply row visibility from the
    ''' map checkboxes, compute totals from the grid, then fill the bottom summary from dtblL4.
    ''' </summary>
    Private Sub objLookUpSingleL4Common()
        ' bIsLoadForm is raised while the grid is reset and the bottom is cleared, so the handlers
        ' here that test it ignore events the reset raises.
        bIsLoadForm = True
        pclsTrxCompareTool.gf_InitializeDGVSingleL4(dgvSingleL4)
        ClearFormSingleL4Bottom()
        ' The flag is lowered before the fill calls, so those steps run as normal user-driven
        ' changes.
        bIsLoadForm = False
        With pclsTrxCompareTool
            .gs_InitializeDGVSingleL4(cboFilterLevel4, cboMainCat, cboSubCat, dtblMapping, cboEntity, dtblTB, dgvSingleL4)
            .gf_InitializeDGVSingleL4RowVisible(dgvSingleL4, cboFilterLevel4, dtblMapping, chkMapL4, chkUnMap, chkMapWithError, dtblL4, chkMapWithoutError)
            .gs_Compute_SingleL4Total(dgvSingleL4, txtSingleL4TotalTBAmt, txtSingleL4TotalMappedAmt)
            .gs_InitializeSingleL4Bottom(txtSingleL4MapAmt, txtSingleL4ExpResult, txtSingleL4Var, txtSingleL4Adj, txtSingleL4NetVar, cboFilterLevel4, dtblL4)
        End With
    End Sub

#End Region

#Region "Tab Comparing L2 Event"
    ''' <summary>
    ''' A new sort order resets the mapping selection to row 0 and marks that no cell is selected.
    ''' It then empties the detail grid and rebuilds the mapping grid from dtblMapping in the chosen
    ''' order. Visibility is applied last, using the hide-mapped checkbox and the reset index.
    ''' </summary>
    Private Sub cboMappingSort_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMappingSort.TextChanged
        If Not bIsLoadForm Then ErrorProvider.Clear()
        If Not bIsLoadForm Then
            With pclsTrxCompareTool
                iMappingDGVSelectRowIndex = 0
                blnMappingDGVSelectCell = False
                .gf_InitializeDGVMapDetail(dgvMappingDetail)
                .gf_InitializeDGVMapping(dgvMapping, cboMappingSort, dtblMapping)
                pclsCommonCode.gf_InitializeDGVMappingRowVisible(dgvMapping, chkMapHideMap, iMappingDGVSelectRowIndex)
            End With
        End If
    End Sub

#End Region

#Region "Trial Balance Tab"

    ''' <summary>
    ''' Editing is cancelled when no cell is selected; otherwise the lookup for the edited column is
    ''' prepared first. Any exception is shown in a message box.
    ''' </summary>
    Private Sub dgvTB_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvTB.CellBeginEdit
        Try
            '/ If Cell is Select.
            '/
            If dgvTB.SelectedCells.Count > 0 Then
                pclsTrxCompareTool.gf_TBDatagridLookupColumn(dgvTB, e.ColumnIndex)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Column 4 acts as the remove button, and the header row (-1) is ignored. Nothing changes
    ''' unless the confirmation from gf_RemoveTrans returns Yes.
    ''' </summary>
    Private Sub dgvTB_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTB.CellClick
        If dgvTB.SelectedCells.Count <= 0 Then Exit Sub
        If e.ColumnIndex = 4 AndAlso e.RowIndex <> -1 Then
            If FMergeBusiness.clsData.gf_RemoveTrans = Windows.Forms.DialogResult.Yes Then

                ErrorProvider.Clear()

                ' //For Get Modified Variable
                ' //
                mblnDirty = FMergeBusiness.clsData.Modified.Dirty

                With pclsTrxCompareTool
                    ' //Remove Selected Datagridview Row
                    ' //
                    .gs_TBDGV_RemoveRow(dgvTB, e.RowIndex, dtblTB)
                    ' //DTBL VALUE CHANGE AFTER CLICK "REMOVE" BUTTON
                    ' //
                    .gs_ReCompute_DTBL_ChangeONTBMapping(dtblTB, dtblMapping, dtblL2, dtblL3, dtblL4)
                    ' //Tab Changeing Common function
                    ' //
                    dgv_Common(True)
                End With
            End If
        End If

    End Sub


    ''' <summary>
    ''' Commits Debit or Credit edits only when CellValueChanged has set bCellIsChange. CellLeave
    ''' calls this too, so for a Debit edit the end-edit commits and clears the flag, and the later
    ''' leave finds the flag False and does nothing.
    ''' </summary>
    Private Sub dgvTB_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTB.CellEndEdit
        If dgvTB.SelectedCells.Count <= 0 Then Exit Sub
        ' Clears the error text on the first selected cell, which is not looked up by e.RowIndex.
        dgvTB.SelectedCells(0).ErrorText = ""
        If (e.ColumnIndex = dgvTB.Columns("Debit").Index) Or (e.ColumnIndex = dgvTB.Columns("Credit").Index) Then
            If bCellIsChange Then
                If e.RowIndex > -1 Then
                    Dim var_Cell As Double
                    Dim dgvCell As DataGridViewCell

                    dgvCell = dgvTB.Rows(e.RowIndex).Cells(e.ColumnIndex)
                    ' IsDBNumberNull turns the cell value into a Double, which is then written
                    ' back with "N0" formatting. For example, 1234.6 becomes "1,235" under a
                    ' culture that groups with commas.
                    var_Cell = FMergeBusiness.clsExtended.IsDBNumberNull(dgvTB.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)

                    dgvCell.Value = (var_Cell.ToString("N0"))
                End If
                With pclsTrxCompareTool
                    '//TB DGV Change value if it's Call Common Function

                    .gs_TBDGV_RowEdit(dgvTB, e.RowIndex, dtblTB)
                    ' The row is written into dtblTB before the recompute, then the Debit, Credit
                    ' and Net totals are refreshed, and only then is dgv_Common called.
                    .gs_ReCompute_DTBL_ChangeONTBMapping(dtblTB, dtblMapping, dtblL2, dtblL3, dtblL4)

                    pclsCommonCode.gs_Compute_TBTotal(dgvTB, txtTBDebit, txtTBCredit, txtTBNet)


                    dgv_Common(True)

                End With
                ' Clearing the flag last stops the CellLeave call from running the recompute
                ' again.
                bCellIsChange = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaving a cell goes through the same commit path as ending an edit.
    ''' </summary>
    Private Sub dgvTB_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTB.CellLeave
        dgvTB_CellEndEdit(sender, e)
    End Sub


    ''' <summary>
    ''' Marks a pending change only for columns 2 and 3, only for data rows, and only outside
    ''' loading. The commit itself is left to CellEndEdit.
    ''' </summary>
    Private Sub dgvTB_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTB.CellValueChanged
        With dgvTB
            If Not bIsLoadForm Then   '//If Form is not Load.
                If e.RowIndex > -1 Then  '//If Not Scroll
                    mblnDirty = FMergeBusiness.clsData.Modified.Dirty
                    If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
                        bCellIsChange = True
                    End If
                End If
            End If
        End With
    End Sub


    ''' <summary>
    ''' A removal outside loading clears errors, reads the dirty flag and recomputes the trial
    ''' balance totals. Any exception is caught and dropped.
    ''' </summary>
    Private Sub dgvTB_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvTB.RowsRemoved
        Try
            If Not bIsLoadForm Then
                ' //For Remove Error Provider
                ' //
                ErrorProvider.Clear()
                '//for Save mdtblTBData Data
                ' //
                mblnDirty = FMergeBusiness.clsData.Modified.Dirty
                '//Compute the TB debit,credit and Net
                pclsCommonCode.gs_Compute_TBTotal(dgvTB, txtTBDebit, txtTBCredit, txtTBNet)
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Mapping Tab"
    ''' <summary>
    ''' Same rule as the trial balance grid: no selected cell cancels the edit, otherwise the column
    ''' lookup is prepared.
    ''' </summary>
    Private Sub dgvMapping_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvMapping.CellBeginEdit

        Try
            If dgvMapping.SelectedCells.Count > 0 Then
                pclsTrxCompareTool.gf_MappingDatagridLookupColumn(dgvMapping, e.ColumnIndex)
            Else
                e.Cancel = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A click on any data row records its index and loads the detail grid from that row's COA_Code
    ''' tag and its Level 3 and Level 2 codes. This happens before the remove check below.
    ''' </summary>
    Private Sub dgvMapping_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapping.CellClick
        '//when Select Header,Nothing Happen.
        '//
        If e.RowIndex <> -1 Then
            If dgvMapping.SelectedCells.Count <= 0 Then Exit Sub
            '//if Non Null Row index 
            '//
            iMappingDGVSelectRowIndex = e.RowIndex
            blnMappingDGVSelectCell = True

            With pclsTrxCompareTool
                .gf_InitializeDGVMapDetail(dgvMappingDetail)
                .gs_InitializeDGVMappingDetailData(dgvMapping.Rows(e.RowIndex).Cells("COA_Code").Tag,
                                               dgvMapping.Rows(e.RowIndex).Cells("Fin_COA_LevelThree_Code").Value,
                                               dgvMapping.Rows(e.RowIndex).Cells("Fin_COA_LevelTwo_Code").Value,
                                               dtblL4, dtblL3, dtblL2, dgvMappingDetail)
            End With


            ' Column 5 acts as the remove button after a Yes confirmation.
            If e.ColumnIndex = 5 Then
                If FMergeBusiness.clsData.gf_RemoveTrans = Windows.Forms.DialogResult.Yes Then

                    ErrorProvider.Clear()
                    mblnDirty = FMergeBusiness.clsData.Modified.Dirty
                    ' //Remove Selected Datagridview Row
                    ' //
                    With pclsTrxCompareTool
                        .gs_MappingDGV_RemoveRow(dgvMapping, e.RowIndex, dtblMapping)
                        '//DTBL VALUE CHANGE AFTER CLICK "REMOVE" BUTTON
                        ' //
                        .gs_ReCompute_DTBL_ChangeONTBMapping(dtblTB, dtblMapping, dtblL2, dtblL3, dtblL4)

                        ' The removed row can no longer be the selection, so the index goes back
                        ' to 0 and the detail grid is emptied before refreshing with
                        ' dgv_Common(False).
                        iMappingDGVSelectRowIndex = 0
                        blnMappingDGVSelectCell = False
                        .gf_InitializeDGVMapDetail(dgvMappingDetail)


                        dgv_Common(False)
                    End With

                End If
            End If


        End If
    End Sub

    ''' <summary>
    ''' The edited cell's error text is cleared for any column. A recompute happens only for the
    ''' COA_Code or Level4 columns with a pending change.
    ''' </summary>
    Private Sub dgvMapping_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapping.CellEndEdit
        dgvMapping.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = ""
        If (e.ColumnIndex = dgvMapping.Columns("COA_Code").Index) Or (e.ColumnIndex = dgvMapping.Columns("Level4").Index) Then
            If bMappingCellIsChange Then
                With pclsTrxCompareTool
                    ' The account description is looked up before the row is written into
                    ' dtblMapping, so the stored row includes it. The recompute runs after that.
                    .gf_GetChartOfAccDesc(dgvMapping, e.ColumnIndex, e.RowIndex)
                    '// Mapping Tab We Mapped Some Value. and In this Function We Store a Datable and Call Common Function of Compute(Result Compare Tab).
                    .gs_MappingDGV_RowEdit(dgvMapping, e.RowIndex, dtblMapping)
                    .gs_ReCompute_DTBL_ChangeONTBMapping(dtblTB, dtblMapping, dtblL2, dtblL3, dtblL4)

                End With


                dgvMapping.ClearSelection()  '// DGV is Selected All Cell. So Clear() All Cell.
                dgv_Common(True)


                ' Clearing the flag keeps the CellLeave call from committing the same change
                ' twice.
                bMappingCellIsChange = False

            End If
        End If

    End Sub

    Private Sub dgvMapping_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapping.CellLeave
        dgvMapping_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Same as the trial balance handler: only columns 2 and 3 of data rows set the pending flag,
    ''' and only outside loading.
    ''' </summary>
    Private Sub dgvMapping_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapping.CellValueChanged
        With dgvMapping
            If Not bIsLoadForm Then
                If e.RowIndex > -1 Then
                    mblnDirty = FMergeBusiness.clsData.Modified.Dirty
                    If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
                        bMappingCellIsChange = True
                    End If

                End If
            End If
        End With

    End Sub

#End Region

#Region "Compare L2 Tab"

#Region "Mapping Detail(DGV Level 4)"
    ''' <summary>
    ''' Column 6 opens the account named by the row's Code tag at the level in its AccLevel tag.
    ''' Level "2" is handled here, while "3" and "4" go to their own helpers. Any other level does
    ''' nothing.
    ''' </summary>
    Private Sub dgvMappingDetail_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMappingDetail.CellClick
        If dgvMappingDetail.SelectedCells.Count <= 0 Then Exit Sub
        If e.ColumnIndex = 6 Then
            If e.RowIndex <> -1 Then
                Dim iLevel2, iLevel2COACode As String
                Dim intOriginalRowIndex, i As Integer

                iLevel2 = CStr(dgvMappingDetail.Rows(e.RowIndex).Cells("AccLevel").Tag)
                iLevel2COACode = CStr(dgvMappingDetail.Rows(e.RowIndex).Cells("Code").Tag)


                Select Case iLevel2
                    Case "2"
                        '/========================
                        '// 2nd Layer CODE GOES HERE
                        '//=========================
                        If dgvLevel2.Rows.Count > 0 Then
                            intOriginalRowIndex = 0
                            ' Finds the Level 2 row whose tag matches the code. With no match the
                            ' index stays 0, so the first row is shown; a match in row 3 selects
                            ' row 3.
                            For i = 0 To dgvLevel2.Rows.Count - 1
                                If dgvLevel2.Rows(i).Cells("COA_LevelTwo_Code").Tag = iLevel2COACode Then
                                    intOriginalRowIndex = i
                                    Exit For
                                End If
                            Next

                            iL2DGVSelectRowIndex = intOriginalRowIndex
                            blnL2DGVSelectCell = True


                            ' The row is made visible before its cell is selected and scrolled to,
                            ' since it may be hidden by a filter.
                            dgvLevel2.Rows(iL2DGVSelectRowIndex).Visible = True
                            dgvLevel2.Rows(iL2DGVSelectRowIndex).Cells("COA_LevelTwo_Code").Selected = True

                            If Not iL2DGVSelectRowIndex = -1 Then
                                pclsCommonCode.AutoChanged_DGV_VerticalScrollRowIndex_Display(dgvLevel2, iL2DGVSelectRowIndex)
                            End If

                            With pclsTrxCompareTool
                                ' The account detail, its total and the Level 2 to Level 3 grid
                                ' are all loaded from the same Level 2 code before the tab is
                                ' switched.
                                .gf_InitializeDGVAccountDetail(dgvLevel2Detail, False)
                                .gs_InitializeDGVAccountDetailData(dgvLevel2.Rows(iL2DGVSelectRowIndex).Cells("COA_LevelTwo_Code").Tag,
                                    2, dtblMapping, dgvLevel2Detail, chkL2HideTB)
                                pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel2Detail, txtLevel2Total)
                                .gf_InitializeDGVL2L3(dgvL2L3)
                                pclsCommonCode.gs_InitializeDGVL2L3Data(dgvLevel2.Rows(iL2DGVSelectRowIndex).Cells("COA_LevelTwo_Code").Tag, dtblL3, dgvL2L3)
                            End With

                            tabComparing.SelectTab("TabCompareL2")

                        End If

                    Case "3"
                        dgvGoToL3DGVCommon(iLevel2COACode)
                    Case "4"
                        dgvGoToL4DGVCommon(iLevel2COACode)
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' The Level 2 grid uses the same rule: no selected cell cancels the edit, otherwise its
    ''' account lookup column is prepared.
    ''' </summary>
    Private Sub dgvLevel2_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvLevel2.CellBeginEdit
        Try
            If dgvLevel2.SelectedCells.Count > 0 Then
                pclsTrxCompareTool.gf_AccountDatagridLookupColumn(dgvLevel2, e.ColumnIndex)
            Else
                e.Cancel = True
            End If


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

#End Region

#End Region

#End Region

End Class
#End Region
