' Drives the level-two account grid of the comparison form and keeps the level-three and
' level-four views in step with it. A row click stores the selected row, reloads that row's detail
' and level-three breakdown grids, and, depending on the column, marks the row edited or opens a
' journal or note dialog. Edits flagged in CellValueChanged are acted on in CellEndEdit, which
' also runs on CellLeave, through dgvL2EditAmtDetail. That method recomputes the row's variance,
' adjustment and net variance from dtblL3 and dtblJr, then passes the row to pclsTrxCompareTool.
' dgv_L2Common then redraws the dependent grids using the stored row indexes and selection flags.
Imports FMergeBusiness
Imports RalviRel

Partial Public Class Trx_Compare_Tool
    Inherits DrateTix.bsForm

#Region "Declare"

#End Region

#Region "dgvLevel2"

    Private Sub dgvLevel2_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLevel2.CellClick
        Dim objfrmJr As Trx_Compare_Jr
        Dim objfrmJrNote As Trx_Common_Note
        ' Row index -1 is the header row, so clicks there do nothing.
        If Not (e.RowIndex = -1) Then

            If dgvLevel2.SelectedCells.Count > 0 Then
                ' The row index and flag are kept so dgv_L2Common can rebuild this row's detail
                ' grids after later edits.
                iL2DGVSelectRowIndex = e.RowIndex
                blnL2DGVSelectCell = True
                With pclsTrxCompareTool
                    .gf_InitializeDGVAccountDetail(dgvLevel2Detail, False)
                    ' The row's code is read from the Tag of COA_LevelTwo_Code, not its displayed
                    ' Value, and 2 tells the shared loader which level to load.
                    .gs_InitializeDGVAccountDetailData(dgvLevel2.Rows(e.RowIndex).Cells.Item("COA_LevelTwo_Code").Tag, 2, dtblMapping, dgvLevel2Detail, chkL2HideTB)

                    pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel2Detail, txtLevel2Total)

                    .gf_InitializeDGVL2L3(dgvL2L3)
                    pclsCommonCode.gs_InitializeDGVL2L3Data(dgvLevel2.Rows(iL2DGVSelectRowIndex).Cells.Item("COA_LevelTwo_Code").Tag, dtblL3, dgvL2L3)

                    With pclsCommonCode
                        ' Column 4: when Edit is checked, ExpResult is reset to the row's L2Amount
                        ' and the totals are recomputed. False is passed so ExpResult's ReadOnly
                        ' state and colour are left alone.
                        If e.ColumnIndex = 4 Then
                            If dgvLevel2.Rows(e.RowIndex).Cells.Item("Edit").Value = True Then
                                mblnDirty = clsData.Modified.Yes
                                dgvLevel2.Rows(e.RowIndex).Cells.Item("ExpResult").Value = FormatNumber(IsDBNumberNull(dgvLevel2.Rows(e.RowIndex).Cells.Item("L2Amount").Value))
                                dgvL2EditAmtDetail(e.RowIndex, False)
                            End If
                        End If

                        ' Column 8 opens the journal dialog for this code on dtblJr. The row's Adj
                        ' and NetVar come from dtblJr, so they are recomputed only when the dialog
                        ' reports a change.
                        If e.ColumnIndex = 8 Then
                            Try
                                objfrmJr = New Trx_Compare_Jr(dtblJr, 2, .gs_GetCode(dgvLevel2.Rows(e.RowIndex).Cells.Item("COA_LevelTwo_Code")))
                                objfrmJr.ShowDialog()

                                If objfrmJr.blnDirty Then
                                    mblnDirty = clsData.Modified.Yes
                                    dgvL2EditAmtDetail(e.RowIndex, False)
                                End If

                                objfrmJr.Close()
                                objfrmJr = Nothing
                            Catch ex As Exception
                                gclsError.gf_ErrorHandler(ex)
                            End Try
                        End If

                        ' Column 10 opens the note dialog on the level 2, 3 and 4 note tables.
                        ' Notes do not feed any amount, so a change only sets the dirty flag.
                        If e.ColumnIndex = 10 Then
                            Try
                                objfrmJrNote = New Trx_Common_Note(2, dtblL2Note, dtblL3Note, dtblL4Note, .gs_GetCode(dgvLevel2.Rows(e.RowIndex).Cells.Item("COA_LevelTwo_Code")), dgvLevel2.Rows(e.RowIndex).Cells.Item("COA_LevelTwo_Code").Value, dgvLevel2.Rows(e.RowIndex).Cells.Item("Level2").Value, "CompareModuleTranx")

                                objfrmJrNote.ShowDialog()

                                If objfrmJrNote.blnDirty Then
                                    mblnDirty = clsData.Modified.Yes
                                End If

                                objfrmJrNote.Close()
                                objfrmJrNote = Nothing
                            Catch ex As Exception
                                gclsError.gf_ErrorHandler(ex)
                            End Try
                        End If

                    End With
                End With
            End If
        End If
    End Sub

    Private Sub dgvLevel2_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLevel2.CellEndEdit
        ' Any error text on the cell is cleared whenever editing ends.
        dgvLevel2.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = ""

        If e.ColumnIndex = dgvLevel2.Columns.Item("ExpResult").Index Or e.ColumnIndex = dgvLevel2.Columns.Item("Edit").Index Then
            ' The change flag is set only by CellValueChanged and cleared here. Because CellLeave
            ' calls this handler too, clearing it stops the same change being recomputed twice.
            If bL2CellIsChange Then
                If e.ColumnIndex = dgvLevel2.Columns.Item("Edit").Index Then
                    ' Only the Edit column passes True, so only toggling Edit changes whether
                    ' ExpResult can be typed into.
                    dgvL2EditAmtDetail(e.RowIndex, True)
                Else
                    dgvL2EditAmtDetail(e.RowIndex, False)
                End If
                bL2CellIsChange = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recomputes one level-two row. Example: L2Amount 1,000 and ExpResult 800 give Var 200.
    ''' Journal debits of 50 and credits of 20 give Adj 30, so NetVar is 230.
    ''' </summary>
    Private Sub dgvL2EditAmtDetail(ByRef iRowIndex As Integer, ByRef blnFromEditCol As Boolean)
        Dim iMapIndex As Integer
        Dim dblL3Amt As Double
        Dim dblJrDAmt As Double
        Dim dblJrCAmt As Double
        Dim dblVarAmt As Double
        Dim dblAdjAmt As Double
        Dim dblNetVarAmt As Double

        Dim drwL3() As DataRow
        Dim drwJr() As DataRow

        With dgvLevel2
            ' If Edit checkbox is checked then enable enter amt
            If blnFromEditCol Then
                ' Checked Edit makes ExpResult editable on white. Unchecked makes it read-only on
                ' beige and replaces it with the ExpAmt total of the dtblL3 rows under this code.
                ' That total is 0 when no rows match.
                If dgvLevel2.Rows(iRowIndex).Cells.Item("Edit").Value = True Then
                    dgvLevel2.Rows(iRowIndex).Cells("ExpResult").ReadOnly = False
                    dgvLevel2.Rows(iRowIndex).Cells("ExpResult").Style.BackColor = Color.White
                Else
                    dgvLevel2.Rows(iRowIndex).Cells("ExpResult").ReadOnly = True
                    dgvLevel2.Rows(iRowIndex).Cells("ExpResult").Style.BackColor = Color.Beige

                    dblL3Amt = 0
                    If dtblL3.Rows.Count > 0 Then
                        drwL3 = dtblL3.Select("Fin_COA_LevelTwo_Code = '" & dgvLevel2.Rows(iRowIndex).Cells("COA_LevelTwo_Code").Tag & "'")

                        If drwL3.Length > 0 Then
                            For iMapIndex = 0 To drwL3.Length - 1
                                dblL3Amt = dblL3Amt + IsDBNumberNull(drwL3(iMapIndex).Item("ExpAmt"))
                            Next
                        End If
                    End If

                    dgvLevel2.Rows(iRowIndex).Cells("ExpResult").Value = FormatNumber(dblL3Amt)

                End If
            End If

            ' ExpResult is normalised through IsDBNumberNull and FormatNumber, whether it was
            ' typed or computed, before it is used below.
            dgvLevel2.Rows(iRowIndex).Cells("ExpResult").Value = FormatNumber(IsDBNumberNull(dgvLevel2.Rows(iRowIndex).Cells("ExpResult").Value))

            ' Var is the row's actual level-two amount minus the expected result.
            dblVarAmt = IsDBNumberNull(dgvLevel2.Rows(iRowIndex).Cells("L2Amount").Value) - IsDBNumberNull(dgvLevel2.Rows(iRowIndex).Cells("ExpResult").Value)
            dgvLevel2.Rows(iRowIndex).Cells("Var").Value = FormatNumber(dblVarAmt)

            dblJrDAmt = 0
            dblJrCAmt = 0
            If dtblJr.Rows.Count > 0 Then
                ' Journal rows are matched on the same Tag code as the level-three rows. With no
                ' matching rows, Adj stays 0.
                drwJr = dtblJr.Select("Fin_COA_LevelTwo_Code = '" & dgvLevel2.Rows(iRowIndex).Cells("COA_LevelTwo_Code").Tag & "'")

                If drwJr.Length > 0 Then
                    For iMapIndex = 0 To drwJr.Length - 1
                        dblJrDAmt = dblJrDAmt + IsDBNumberNull(drwJr(iMapIndex).Item("Debit"))
                        dblJrCAmt = dblJrCAmt + IsDBNumberNull(drwJr(iMapIndex).Item("Credit"))

                    Next
                End If
            End If
            ' Adj is total debits minus total credits, so a credit-heavy journal gives a negative
            ' adjustment.
            dblAdjAmt = dblJrDAmt - dblJrCAmt
            dgvLevel2.Rows(iRowIndex).Cells("Adj").Value = FormatNumber(dblAdjAmt)

            ' NetVar is the variance after the journal adjustment.
            dblNetVarAmt = dblVarAmt + dblAdjAmt
            dgvLevel2.Rows(iRowIndex).Cells("NetVar").Value = FormatNumber(dblNetVarAmt)
        End With

        With pclsTrxCompareTool
            ' The recomputed row is passed along with all level tables and the journal table so
            ' the business layer can apply the edit to them.
            .gs_L2DGV_RowEdit(dgvLevel2, iRowIndex, dtblL4, dtblL3, dtblL2, dtblJr)
        End With

        ' The dependent grids are redrawn only after the tables are updated, so they show the new
        ' figures.
        Call dgv_L2Common()
    End Sub

    ''' <summary>
    ''' Leaving a cell runs the end-edit logic, so a flagged change is applied as soon as focus
    ''' moves.
    ''' </summary>
    Private Sub dgvLevel2_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLevel2.CellLeave
        dgvLevel2_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvLevel2_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLevel2.CellValueChanged
        With dgvLevel2
            ' While bIsLoadForm is set, filling the grid neither marks the form dirty nor flags a
            ' recompute.
            If Not (bIsLoadForm) Then
                If e.RowIndex > -1 Then
                    mblnDirty = clsData.Modified.Yes
                    ' Only columns 3 and 5 set the recompute flag. Other cells only mark the form
                    ' dirty.
                    If e.ColumnIndex = 3 Or e.ColumnIndex = 5 Then
                        bL2CellIsChange = True
                    End If
                End If
            End If
        End With
    End Sub

#End Region

#Region "Common"

    ''' <summary>
    ''' Rebuild order is mapping detail, level-two detail, level three, then level four, each detail
    ''' only if its selection flag is set. The level-three and level-four grids are always rebuilt
    ''' from their tables.
    ''' </summary>
    Private Sub dgv_L2Common()
        With pclsTrxCompareTool
            If blnMappingDGVSelectCell Then
                .gf_InitializeDGVMapDetail(dgvMappingDetail)

                .gs_InitializeDGVMappingDetailData(dgvMapping.Rows(iMappingDGVSelectRowIndex).Cells.Item("COA_Code").Tag, _
                                                                dgvMapping.Rows(iMappingDGVSelectRowIndex).Cells.Item("Fin_COA_LevelThree_Code").Value, _
                                                                dgvMapping.Rows(iMappingDGVSelectRowIndex).Cells.Item("Fin_COA_LevelTwo_Code").Value, _
                                                                dtblL4, dtblL3, dtblL2, dgvMappingDetail)
            End If

            If blnL2DGVSelectCell Then
                .gf_InitializeDGVAccountDetail(dgvLevel2Detail, False)
                .gs_InitializeDGVAccountDetailData(dgvLevel2.Rows(iL2DGVSelectRowIndex).Cells.Item("COA_LevelTwo_Code").Tag, 2, dtblMapping, dgvLevel2Detail, chkL2HideTB)

                pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel2Detail, txtLevel2Total)

                .gf_InitializeDGVL2L3(dgvL2L3)
                pclsCommonCode.gs_InitializeDGVL2L3Data(dgvLevel2.Rows(iL2DGVSelectRowIndex).Cells.Item("COA_LevelTwo_Code").Tag, dtblL3, dgvL2L3)
            End If

            ' Level three is rebuilt from dtblL3, and row visibility is reapplied from its filter
            ' checkboxes using the stored selected row index.
            .gf_InitializeDGVL3(dgvLevel3, dtblL3)
            .gf_InitializeDGVAccountRowVisible(dgvLevel3, chkL3VarZero, chkL3NetVar, chkL3ExpectedValue, iL3DGVSelectRowIndex, 3, chkL3Amt)

            If blnL3DGVSelectCell Then
                ' The stored row is selected again because the rebuild above clears the grid's
                ' selection.
                dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells.Item("COA_LevelThree_Code").Selected = True
                .gf_InitializeDGVAccountDetail(dgvLevel3Detail, False)
                .gs_InitializeDGVAccountDetailData(dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells.Item("COA_LevelThree_Code").Tag, 3, dtblMapping, dgvLevel3Detail, chkL3HideTB)

                pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel3Detail, txtLevel3Total)

                .gf_InitializeDGVL3L4(dgvL3L4)
                pclsCommonCode.gs_InitializeDGVL3L4Data(dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells.Item("COA_LevelThree_Code").Tag, dtblL4, dgvL3L4)
            End If

            ' Level four is rebuilt the same way from dtblL4. Its detail grid is initialised with
            ' True, unlike levels two and three.
            .gf_InitializeDGVL4(dgvLevel4, dtblL4)
            .gf_InitializeDGVAccountRowVisible(dgvLevel4, chkL4VarZero, chkL4NetVar, chkL4ExpectedValue, iL4DGVSelectRowIndex, 4, chkL4Amt)

            If blnL4DGVSelectCell Then
                dgvLevel4.Rows(iL4DGVSelectRowIndex).Cells.Item("COA_Code").Selected = True
                .gf_InitializeDGVAccountDetail(dgvLevel4Detail, True)
                .gs_InitializeDGVAccountDetailData(dgvLevel4.Rows(iL4DGVSelectRowIndex).Cells.Item("COA_Code").Tag, 4, dtblMapping, dgvLevel4Detail, chkL4HideTB)

                pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel4Detail, txtLevel4Total)
            End If
        End With

        ' The single level-four view is refreshed last, after all the tables it may read from are
        ' updated.
        dgvSingleL4_Common()
    End Sub

#End Region

#Region "dgvLevel3"

    ''' <summary>
    ''' Editing is cancelled when no cell is selected. Otherwise the lookup column for the edited
    ''' column is prepared first, and any failure is shown in a message box.
    ''' </summary>
    Private Sub dgvLevel3_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvLevel3.CellBeginEdit
        Try
            If dgvLevel3.SelectedCells.Count > 0 Then
                pclsTrxCompareTool.gf_AccountDatagridLookupColumn(dgvLevel3, e.ColumnIndex)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

End Class
