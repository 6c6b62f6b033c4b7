' Handles the level-three account grid of the comparison form and keeps the other level grids in
' step with it. A cell click records the selected row and reloads the level-three detail and
' L3-to-L4 grids for that row's level-three code, which is kept in the code cell's Tag. The Edit,
' journal and note columns also open dialogs or trigger a recalculation. dgvL3EditAmtDetail
' recomputes the expected, variance, adjustment and net variance cells, passes the row to
' gs_L3DGV_RowEdit, and then dgv_L3Common redraws the level-two, level-three detail and level-four
' views from the shared data tables. Edits are tracked through mblnDirty and the bL3CellIsChange
' flag, which CellValueChanged sets and CellEndEdit or CellLeave consume.
Imports FMergeBusiness.clsData, FMergeBusiness.clsExtended, ValsaNo.Trx_FMergeConst
Imports DrateTix, System.Data, System.Math

Partial Public Class Trx_Compare_Tool
    Inherits DrateTix.bsForm

    Private Sub dgvLevel3_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLevel3.CellClick
        Dim frmTRXNote As Trx_Common_Note
        Dim frmTRXJr As Trx_Compare_Jr
        ' A RowIndex of -1 is a click on the column header, which has no account row to load.
        If e.RowIndex = -1 Then Exit Sub

        If dgvLevel3.SelectedCells.Count > 0 Then

            ' dgv_L3Common reads this index and flag later to reselect and reload the level-three
            ' detail after any recalculation.
            iL3DGVSelectRowIndex = e.RowIndex
            blnL3DGVSelectCell = True
            With pclsTrxCompareTool
                .gf_InitializeDGVAccountDetail(dgvLevel3Detail, False)
                .gs_InitializeDGVAccountDetailData(dgvLevel3.Rows(e.RowIndex).Cells("COA_LevelThree_Code").Tag, 3, dtblMapping, dgvLevel3Detail, chkL3HideTB)
                pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel3Detail, txtLevel3Total)

                .gf_InitializeDGVL3L4(dgvL3L4)
                pclsCommonCode.gs_InitializeDGVL3L4Data(dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells("COA_LevelThree_Code").Tag, dtblL4, dgvL3L4)
            End With

            ' When Edit is checked, ExpResult is reset to the row's L3Amount, so the variance
            ' recomputed below starts from zero before the journal adjustment is added.
            If e.ColumnIndex = 4 Then
                If dgvLevel3.Rows(e.RowIndex).Cells("Edit").Value = True Then
                    mblnDirty = Modified.Yes
                    dgvLevel3.Rows(e.RowIndex).Cells("ExpResult").Value = FormatNumber(IsDBNumberNull(dgvLevel3.Rows(e.RowIndex).Cells("L3Amount").Value), False)

                    dgvL3EditAmtDetail(e.RowIndex, False)
                End If
            End If

            If e.ColumnIndex = 8 Then
                Try
                    ' The journal dialog gets the shared dtblJr table, so any changes it makes are
                    ' picked up by the Adj sum in dgvL3EditAmtDetail.
                    frmTRXJr = New Trx_Compare_Jr(dtblJr, 3, dgvLevel3.Rows(e.RowIndex).Cells("COA_LevelThree_Code").Tag)

                    With frmTRXJr
                        .ShowDialog()
                        If .blnDirty = True Then
                            mblnDirty = Modified.Yes
                            dgvL3EditAmtDetail(e.RowIndex, False)
                        End If
                        .Close()
                        .Dispose()
                    End With

                Catch ex As Exception
                    gclsError.gf_ErrorHandler(ex)
                End Try
            End If

            If e.ColumnIndex = 11 Then
                Try
                    ' The note dialog receives all three note tables plus the row's code Tag, code
                    ' text and Level3 name.
                    frmTRXNote = New Trx_Common_Note(3, dtblL2Note, dtblL3Note, dtblL4Note, dgvLevel3.Rows(e.RowIndex).Cells("COA_LevelThree_Code").Tag, dgvLevel3.Rows(e.RowIndex).Cells("COA_LevelThree_Code").Value, dgvLevel3.Rows(e.RowIndex).Cells("Level3").Value, "CompareModuleTranx")

                    With frmTRXNote
                        .ShowDialog()
                        If .blnDirty = True Then
                            mblnDirty = Modified.Yes
                        End If
                        .Close()
                    End With

                Catch ex As Exception
                    gclsError.gf_ErrorHandler(ex)
                End Try
            End If
        End If
    End Sub

    Private Sub dgvLevel3_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLevel3.CellEndEdit
        ' Any earlier error text on the edited cell is cleared before the row is recomputed.
        dgvLevel3.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = ""

        If e.ColumnIndex = dgvLevel3.Columns("ExpResult").Index Or e.ColumnIndex = dgvLevel3.Columns("Edit").Index Then
            ' Recalculation happens only after CellValueChanged has set bL3CellIsChange, and the
            ' flag is reset afterwards. Because CellLeave also routes through this handler, this
            ' stops the same edit from being recomputed twice.
            If bL3CellIsChange = True Then
                If e.ColumnIndex = dgvLevel3.Columns("Edit").Index Then
                    dgvL3EditAmtDetail(e.RowIndex, True)
                Else
                    dgvL3EditAmtDetail(e.RowIndex, False)
                End If
                bL3CellIsChange = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' The Edit column gets True so that the ExpResult lock state is applied. Other callers pass
    ''' False and only recompute the derived cells from the current ExpResult.
    ''' </summary>
    Private Sub dgvL3EditAmtDetail(ByRef iRowIndex As Integer, ByRef blnFromEditCol As Boolean)
        Dim i As Integer
        Dim dVar As Double
        Dim dAdj As Double
        Dim dNetVar As Double
        Dim dExp As Double
        Dim dr() As DataRow
        Dim dr1() As DataRow

        With dgvLevel3
            If blnFromEditCol Then
                ' A checked Edit box lets the user type ExpResult directly (white, editable). When
                ' it is unchecked, ExpResult is locked (beige) and refilled from the level-four
                ' rows.
                If .Rows(iRowIndex).Cells("Edit").Value = True Then
                    .Rows(iRowIndex).Cells("ExpResult").ReadOnly = False
                    .Rows(iRowIndex).Cells("ExpResult").Style.BackColor = Color.White
                Else
                    .Rows(iRowIndex).Cells("ExpResult").ReadOnly = True
                    .Rows(iRowIndex).Cells("ExpResult").Style.BackColor = Color.Beige

                    dExp = 0
                    If dtblL4.Rows.Count > 0 Then
                        ' ExpResult becomes the sum of ExpAmt over every dtblL4 row whose
                        ' Fin_COA_LevelThree_Code matches this row's Tag, or 0 if there are none.
                        dr = dtblL4.Select("Fin_COA_LevelThree_Code = '" & .Rows(iRowIndex).Cells("COA_LevelThree_Code").Tag & "'")
                        If dr.Length > 0 Then
                            For i = 0 To dr.Length - 1
                                dExp = dExp + IsDBNumberNull(dr(i)("ExpAmt"))
                            Next i
                        End If
                    End If
                    .Rows(iRowIndex).Cells("ExpResult").Value = FormatNumber(dExp, False)
                End If
            End If

            ' ExpResult is reformatted whichever branch ran, so a value the user typed gets the
            ' same number format as a computed one.
            .Rows(iRowIndex).Cells("ExpResult").Value = FormatNumber(IsDBNumberNull(.Rows(iRowIndex).Cells("ExpResult").Value), False)

            'Var
            dVar = IsDBNumberNull(.Rows(iRowIndex).Cells("L3Amount").Value) - IsDBNumberNull(.Rows(iRowIndex).Cells("ExpResult").Value)
            ' Var is L3Amount minus ExpResult. For example, an amount of 1000 and an expected
            ' value of 900 give 100.
            .Rows(iRowIndex).Cells("Var").Value = FormatNumber(dVar, False)

            'Adj
            dAdj = 0
            ' Adj adds Debit minus Credit for each journal row on this level-three code. With Var
            ' 100 and one entry of debit 50 and credit 20, Adj is 30 and NetVar below is 130.
            If dtblJr.Rows.Count > 0 Then
                dr1 = dtblJr.Select("Fin_COA_LevelThree_Code = '" & dgvLevel3.Rows(iRowIndex).Cells("COA_LevelThree_Code").Tag & "'")
                If dr1.Length > 0 Then
                    For i = 0 To dr1.Length - 1
                        dAdj = dAdj + IsDBNumberNull(dr1(i)("Debit")) - IsDBNumberNull(dr1(i)("Credit"))
                    Next
                End If
            End If

            .Rows(iRowIndex).Cells("Adj").Value = FormatNumber(dAdj, False)

            'Net Var
            dNetVar = dVar + dAdj
            .Rows(iRowIndex).Cells("NetVar").Value = FormatNumber(dNetVar, False)
        End With

        With pclsTrxCompareTool
            ' The recomputed row goes to gs_L3DGV_RowEdit along with all level tables and the
            ' journal table, before dgv_L3Common redraws the grids from those tables.
            Call .gs_L3DGV_RowEdit(dgvLevel3, iRowIndex, dtblL4, dtblL3, dtblL2, dtblJr)
        End With

        dgv_L3Common()

    End Sub

    Private Sub dgvLevel3_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLevel3.CellLeave
        dgvLevel3_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvLevel3_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLevel3.CellValueChanged
        With dgvLevel3
            ' Value changes made while the form is loading are ignored, so filling the grid does
            ' not mark the form as modified.
            If bIsLoadForm = False Then
                If e.RowIndex > -1 Then
                    mblnDirty = Modified.Yes

                    ' Only changes in columns 3 and 5 arm the recalculation flag; other columns
                    ' just mark the form dirty.
                    If e.ColumnIndex = 3 Or e.ColumnIndex = 5 Then bL3CellIsChange = True
                End If
            End If

        End With

    End Sub

    ''' <summary>
    ''' Rebuilds the dependent grids in a fixed order: mapping detail, level two, level-three
    ''' detail, level four, then dgvSingleL4_Common. The level-three grid itself is not rebuilt
    ''' here, only its detail and L3-to-L4 views.
    ''' </summary>
    Private Sub dgv_L3Common()
        With pclsTrxCompareTool
            ' Each detail view is reloaded only when its grid has a remembered selection, using
            ' the row index saved when that grid was clicked.
            If blnMappingDGVSelectCell Then
                .gf_InitializeDGVMapDetail(dgvMappingDetail)
                .gs_InitializeDGVMappingDetailData(dgvMapping.Rows(iMappingDGVSelectRowIndex).Cells("COA_Code").Tag, dgvMapping.Rows(iMappingDGVSelectRowIndex).Cells("Fin_COA_LevelThree_Code").Value, dgvMapping.Rows(iMappingDGVSelectRowIndex).Cells("Fin_COA_LevelTwo_Code").Value, dtblL4, dtblL3, dtblL2, dgvMappingDetail)
            End If

            ' The level-two grid is reinitialised from dtblL2 before its row visibility is applied
            ' and the saved row is reselected, so the reselection uses the rebuilt rows.
            .gf_InitializeDGVL2(dgvLevel2, dtblL2)
            .gf_InitializeDGVAccountRowVisible(dgvLevel2, chkL2VarZero, chkL2NetVar, chkL2ExpectedValue, iL2DGVSelectRowIndex, 2, chkL2Amt)

            If blnL2DGVSelectCell Then
                dgvLevel2.Rows(iL2DGVSelectRowIndex).Cells("COA_LevelTwo_Code").Selected = True
                .gf_InitializeDGVAccountDetail(dgvLevel2Detail, False)
                .gs_InitializeDGVAccountDetailData(dgvLevel2.Rows(iL2DGVSelectRowIndex).Cells("COA_LevelTwo_Code").Tag, 2, dtblMapping, dgvLevel2Detail, chkL2HideTB)
                pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel2Detail, txtLevel2Total)
                .gf_InitializeDGVL2L3(dgvL2L3)
                pclsCommonCode.gs_InitializeDGVL2L3Data(dgvLevel2.Rows(iL2DGVSelectRowIndex).Cells("COA_LevelTwo_Code").Tag, dtblL3, dgvL2L3)
            End If

            If blnL3DGVSelectCell Then
                .gf_InitializeDGVAccountDetail(dgvLevel3Detail, False)
                .gs_InitializeDGVAccountDetailData(dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells("COA_LevelThree_Code").Tag, 3, dtblMapping, dgvLevel3Detail, chkL3HideTB)
                pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel3Detail, txtLevel3Total)
                .gf_InitializeDGVL3L4(dgvL3L4)
                pclsCommonCode.gs_InitializeDGVL3L4Data(dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells("COA_LevelThree_Code").Tag, dtblL4, dgvL3L4)
            End If

            .gf_InitializeDGVL4(dgvLevel4, dtblL4)
            .gf_InitializeDGVAccountRowVisible(dgvLevel4, chkL4VarZero, chkL4NetVar, chkL4ExpectedValue, iL4DGVSelectRowIndex, 4, chkL4Amt)

            If blnL4DGVSelectCell Then
                dgvLevel4.Rows(iL4DGVSelectRowIndex).Cells("COA_Code").Selected = True
                ' Level four passes True to gf_InitializeDGVAccountDetail, while the level-two and
                ' level-three detail grids pass False.
                .gf_InitializeDGVAccountDetail(dgvLevel4Detail, True)
                .gs_InitializeDGVAccountDetailData(dgvLevel4.Rows(iL4DGVSelectRowIndex).Cells("COA_Code").Tag, 4, dtblMapping, dgvLevel4Detail, chkL4HideTB)
                pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel4Detail, txtLevel4Total)
            End If

        End With

        dgvSingleL4_Common()
    End Sub

    Private Sub dgvLevel4_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvLevel4.CellBeginEdit
        Try
            ' Editing a level-four cell is cancelled when nothing is selected. Otherwise the
            ' lookup setup for the edited column runs first, and any failure is shown in a message
            ' box.
            If dgvLevel4.SelectedCells.Count > 0 Then
                pclsTrxCompareTool.gf_AccountDatagridLookupColumn(dgvLevel4, e.ColumnIndex)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
