' Drives the Level 4 account grid of the transaction comparison form: clicks on fixed columns copy
' the amount into the expected result, open the journal adjustment or note dialog, or jump to the
' single-account tab. An edit to the expected result is flagged in CellValueChanged and applied on
' CellEndEdit or CellLeave through dgvL4EditAmtDetail, which recomputes the row's variance
' figures, passes the row to the level tables and then calls dgv_L4Common. dgv_L4Common rebuilds
' the mapping, Level 2, Level 3 and Level 4 detail views from the shared selection indexes and
' flags. bIsLoadForm is raised around programmatic changes so CellValueChanged ignores them.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsReport
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsDB


Partial Public Class Trx_Compare_Tool
    Inherits bsForm

#Region "Variable declare"

#Region "DataTable Variable"
#End Region

#End Region

    ''' <summary>
    ''' Header clicks and clicks with no selection return early. Any other row click reloads the
    ''' Level 4 detail grid for that account and then acts by fixed column index: 4, 7, 9 or 11.
    ''' </summary>
    Private Sub dgvLevel4_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLevel4.CellClick
        If e.RowIndex = -1 Then Return
        If dgvLevel4.SelectedCells.Count <= 0 Then Return
        dgvLevel4.Get_UserChoose_first_VerticalScrollRowIndex_Display()

        Dim frmJournalAdjusted As Trx_Compare_Jr
        ' These two fields are read later by dgv_L4Common, so the Level 4 detail grid is rebuilt
        ' for this row after any recompute.
        iL4DGVSelectRowIndex = e.RowIndex
        blnL4DGVSelectCell = True

        '2) Change source to Level4 DGV from account detail
        With pclsTrxCompareTool
            .gf_InitializeDGVAccountDetail(dgvLevel4Detail, True)
            .gs_InitializeDGVAccountDetailData(dgvLevel4.Rows(e.RowIndex).Cells("COA_Code").Tag, 4, dtblMapping, dgvLevel4Detail, chkL4HideTB)

            pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel4Detail, txtLevel4Total)
        End With

        ' Column 4 copies L4Amount into ExpResult and recomputes the row, so Var becomes 0 and
        ' NetVar equals the journal adjustments alone; for example, L4Amount 1,200 gives ExpResult
        ' 1,200, Var 0, and NetVar equal to Adj.
        If e.ColumnIndex = 4 Then
            mblnDirty = Modified.Yes

            dgvLevel4.Rows(e.RowIndex).Cells("ExpResult").Value = FormatNumber(IsDBNumberNull(dgvLevel4.Rows(e.RowIndex).Cells("L4Amount").Value), False)

            '4 : Reflect on account detail
            dgvL4EditAmtDetail(e.RowIndex)
        End If

        If e.ColumnIndex = 7 Then
            Try
                ' Column 7 opens the journal dialog for this account's code. The row is recomputed
                ' only when the dialog reports a change, so Adj picks up the journal rows now in
                ' dtblJr.
                frmJournalAdjusted = New Trx_Compare_Jr(dtblJr, 4, dgvLevel4.Rows(e.RowIndex).Cells("COA_Code").Tag) 'Level 4
                frmJournalAdjusted.ShowDialog()
                If frmJournalAdjusted.blnDirty = True Then
                    mblnDirty = Modified.Yes
                    dgvL4EditAmtDetail(e.RowIndex)
                End If
                frmJournalAdjusted.Close()
                frmJournalAdjusted = Nothing
            Catch ex As Exception
                gclsError.gf_ErrorHandler(ex)
            End Try
        End If

        ' Column 9 sets the Level 4 filter combo while bIsLoadForm is raised. It then runs the
        ' TextChanged handler once explicitly, with the flag cleared, before switching to the
        ' single-compare tab.
        If e.ColumnIndex = 9 Then
            bIsLoadForm = True
            cboFilterLevel4.ReturnID(dgvLevel4.Rows(e.RowIndex).Cells("COA_Code").Tag, "Fin_COA_Code")
            bIsLoadForm = False
            cboFilterLevel4_TextChanged(Nothing, Nothing)

            tabComparing.SelectTab("TabCompareSingle")
        End If

        If e.ColumnIndex = 11 Then
            Dim frmNote As Trx_Common_Note
            Try
                ' Column 11 opens the notes dialog with all three note tables, the account's Tag,
                ' code and Level4 name. A change only marks the form dirty; no figures are
                ' recomputed.
                frmNote = New Trx_Common_Note(4, dtblL2Note, dtblL3Note, dtblL4Note, dgvLevel4.Rows(e.RowIndex).Cells("COA_Code").Tag, dgvLevel4.Rows(e.RowIndex).Cells("COA_Code").Value, dgvLevel4.Rows(e.RowIndex).Cells("Level4").Value, "CompareModuleTranx")
                frmNote.ShowDialog()
                If frmNote.blnDirty = True Then
                    mblnDirty = Modified.Yes
                End If
                frmNote.Close()
                frmNote = Nothing
            Catch ex As Exception
                gclsError.gf_ErrorHandler(ex)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' This is also called from CellLeave. bL4CellIsChange is reset after use, so a change is
    ''' applied only once even though both events fire.
    ''' </summary>
    Private Sub dgvLevel4_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLevel4.CellEndEdit
        dgvLevel4.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = ""
        ' Only the ExpResult column is applied, and only after CellValueChanged has flagged a real
        ' edit.
        If e.ColumnIndex = dgvLevel4.Columns("ExpResult").Index Then
            If bL4CellIsChange Then
                dgvL4EditAmtDetail(e.RowIndex)
                bL4CellIsChange = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Var is L4Amount minus ExpResult, Adj is the sum of Debit minus Credit over dtblJr rows whose
    ''' Fin_COA_Code equals the row's Tag, and NetVar is Var plus Adj. For example, amount 1,000,
    ''' expected 800 and one journal of debit 50 and credit 20 give Var 200, Adj 30 and NetVar 230.
    ''' </summary>
    Private Sub dgvL4EditAmtDetail(ByRef iRowIndex As Integer)
        With dgvLevel4
            Dim dAmount, dNetVar, dSumAdj As Double
            Dim i As Integer
            Dim rowJr() As DataRow

            '4: Reflect on account detail
            .Rows(iRowIndex).Cells("ExpResult").Value = FormatNumber(IsDBNumberNull(.Rows(iRowIndex).Cells("ExpResult").Value), False)
            ' ExpResult has just been rewritten in formatted form, so the subtraction reads the
            ' same value the user now sees.
            dAmount = IsDBNumberNull(.Rows(iRowIndex).Cells("L4Amount").Value) - IsDBNumberNull(.Rows(iRowIndex).Cells("ExpResult").Value)
            .Rows(iRowIndex).Cells("Var").Value = FormatNumber(dAmount, False)
            dSumAdj = 0
            ' With no journal rows, or no rows for this account, Adj stays 0 and NetVar equals
            ' Var.
            If dtblJr.Rows.Count > 0 Then
                rowJr = dtblJr.Select("Fin_COA_Code = '" & .Rows(iRowIndex).Cells("COA_Code").Tag & "'")
                If rowJr.Length > 0 Then
                    For i = 0 To rowJr.Length - 1
                        dSumAdj += IsDBNumberNull(rowJr(i)("Debit")) - IsDBNumberNull(rowJr(i)("Credit"))
                    Next
                End If
            End If
            .Rows(iRowIndex).Cells("Adj").Value = FormatNumber(dSumAdj, False)
            dNetVar = dAmount + dSumAdj
            .Rows(iRowIndex).Cells("NetVar").Value = FormatNumber(dNetVar, False)

        End With

        With pclsTrxCompareTool
            ' The edited row is handed to gs_L4DGV_RowEdit together with the level and journal
            ' tables. This runs before dgv_L4Common, which rebuilds the Level 2 and Level 3 grids
            ' from dtblL2 and dtblL3.
            .gs_L4DGV_RowEdit(dgvLevel4, iRowIndex, dtblL4, dtblL3, dtblL2, dtblJr)
        End With
        dgv_L4Common()
    End Sub

    ''' <summary>
    ''' Leaving a cell goes through the same path as ending an edit, so a changed value is applied
    ''' even when no end-edit event is raised.
    ''' </summary>
    Private Sub dgvLevel4_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLevel4.CellLeave
        dgvLevel4_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Changes made while bIsLoadForm is True, or on the header row, are ignored. Any other change
    ''' marks the form dirty, but only column 3 sets the flag that CellEndEdit waits for.
    ''' </summary>
    Private Sub dgvLevel4_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLevel4.CellValueChanged
        With dgvLevel4

            If bIsLoadForm = False Then
                If e.RowIndex > -1 Then
                    mblnDirty = Modified.Yes

                    If e.ColumnIndex = 3 Then
                        bL4CellIsChange = True
                    End If

                End If
            End If

        End With
    End Sub


#Region "dgv L4 Common"


    ''' <summary>
    ''' Rebuilds each dependent view from the stored selection state. Views whose selection flag is
    ''' False are left alone, except the Level 2 and Level 3 grids, which are always reloaded. It
    ''' ends by refreshing the single-account view.
    ''' </summary>
    Private Sub dgv_L4Common()
        '1 : Initialise Sum Colour Col of Mapping DGV
        '2 : Colour Selected Row of Mapping DGV
        '3 : Initialise Sum Colour Col of level 2 account
        '4 : Initialise Remaining Row of Level 2 DGV
        '5 : Return Users Chosen Initial Scroll Bar Index of Level2 DGV
        '6 : Initialise Sum Colour Col of account detail of level 2 DGV
        '7 : Initialise Sum Colour Col of level 2 L3 account
        '8 : Initialise Sum Colour Col of level 3 account
        '9 : Initialise Remaining Row of Level 3 DGV
        '10 : Return Users Chosen Initial Scroll Bar Index of Level3 DGV
        '11 : Initialise Sum Colour Col of account detail of level 3 DGV
        '12 : Initialise Sum Colour Col of account detail of level 4 DGV

        With pclsTrxCompareTool

            '2
            If blnMappingDGVSelectCell = True Then

                ' The mapping detail is rebuilt only after a mapping row has been chosen. It is
                ' keyed by that row's code Tag and its Level 3 and Level 2 codes.
                .gf_InitializeDGVMapDetail(dgvMappingDetail)

                '2) Change source to Mappting DGV from account detail
                '7) Find mapping row data for sum up the total 
                .gs_InitializeDGVMappingDetailData( _
                    dgvMapping.Rows(iMappingDGVSelectRowIndex).Cells("COA_Code").Tag, _
                    dgvMapping.Rows(iMappingDGVSelectRowIndex).Cells("Fin_COA_LevelThree_Code").Value, _
                    dgvMapping.Rows(iMappingDGVSelectRowIndex).Cells("Fin_COA_LevelTwo_Code").Value, _
                    dtblL4, dtblL3, dtblL2, dgvMappingDetail)

            End If

            ' The Level 2 grid is reloaded from dtblL2 and its row filters are reapplied from the
            ' checkboxes, keeping the stored selected index.
            .gf_InitializeDGVL2(dgvLevel2, dtblL2)
            .gf_InitializeDGVAccountRowVisible(dgvLevel2, chkL2VarZero, chkL2NetVar, chkL2ExpectedValue, iL2DGVSelectRowIndex, 2, chkL2Amt)


            If blnL2DGVSelectCell = True Then
                ' The stored row is selected again because the grid was just reloaded.
                dgvLevel2.Rows(iL2DGVSelectRowIndex).Cells("COA_LevelTwo_Code").Selected = True

                '2) Change source to Level2 DGV from account detail
                .gf_InitializeDGVAccountDetail(dgvLevel2Detail, False)
                .gs_InitializeDGVAccountDetailData(dgvLevel2.Rows(iL2DGVSelectRowIndex).Cells("COA_LevelTwo_Code").Tag, 2, dtblMapping, dgvLevel2Detail, chkL2HideTB)

                pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel2Detail, txtLevel2Total)

                '3) Select related data for L3 Dgv
                .gf_InitializeDGVL2L3(dgvL2L3)

                ' The Level 3 accounts under the selected Level 2 account are refilled from
                ' dtblL3.
                pclsCommonCode.gs_InitializeDGVL2L3Data(dgvLevel2.Rows(iL2DGVSelectRowIndex).Cells("COA_LevelTwo_Code").Tag, dtblL3, dgvL2L3)
            End If

            ' The Level 3 grid follows the same reload, filter and reselect pattern as Level 2.
            .gf_InitializeDGVL3(Me.dgvLevel3, dtblL3)
            .gf_InitializeDGVAccountRowVisible(dgvLevel3, chkL3VarZero, chkL3NetVar, chkL3ExpectedValue, iL3DGVSelectRowIndex, 3, chkL3Amt)

            If blnL3DGVSelectCell = True Then
                dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells("COA_LevelThree_Code").Selected = True

                '2) Change source to Level3 DGV from account detail
                .gf_InitializeDGVAccountDetail(dgvLevel3Detail, False)
                .gs_InitializeDGVAccountDetailData(dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells("COA_LevelThree_Code").Tag, 3, dtblMapping, dgvLevel3Detail, chkL3HideTB)

                pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel3Detail, txtLevel3Total)
            End If

            ' The Level 4 detail is refreshed for the row stored by the last Level 4 click.
            If blnL4DGVSelectCell = True Then
                '12
                .gf_InitializeDGVAccountDetail(dgvLevel4Detail, True)
                .gs_InitializeDGVAccountDetailData(dgvLevel4.Rows(iL4DGVSelectRowIndex).Cells("COA_Code").Tag, 4, dtblMapping, dgvLevel4Detail, chkL4HideTB)

                pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel4Detail, txtLevel4Total)
            End If

        End With

        dgvSingleL4_Common()
    End Sub

#End Region

#Region "Check mapping group box procedure"


#Region "Account Detail DGV account visibility change"


    ''' <summary>
    ''' Shared by the three account detail grids. A click in column 3 jumps to the mapping row with
    ''' the same Code, but only when the mapping grid has rows.
    ''' </summary>
    Private Sub dgvAccountDetail_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLevel2Detail.CellClick, dgvLevel3Detail.CellClick, dgvLevel4Detail.CellClick
        Dim sAccSource As String
        With CType(sender, DrateTix.FMerge_DataGridViewEntry)
            If .SelectedCells.Count > 0 Then
                If e.ColumnIndex = 3 Then
                    If e.RowIndex <> -1 Then
                        If dgvMapping.Rows.Count > 0 Then
                            sAccSource = .Rows(e.RowIndex).Cells("Code").Value
                            dgvGoToMappingDGVCommon(sAccSource)
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Searches the mapping grid linearly for the first row whose Code matches. If none matches,
    ''' iRow stays 0 and the first mapping row is selected.
    ''' </summary>
    Private Sub dgvGoToMappingDGVCommon(ByRef sAccSource As String)
        Dim i As Integer
        Dim iRow As Integer = 0

        For i = 0 To dgvMapping.Rows.Count - 1
            If dgvMapping.Rows(i).Cells("Code").Value = sAccSource Then
                iRow = i
                Exit For
            End If
        Next

        iMappingDGVSelectRowIndex = iRow
        blnMappingDGVSelectCell = True

        ' The hide-mapping filter is unchecked while bIsLoadForm is raised, and row visibility is
        ' recomputed so the target row can be shown and selected.
        bIsLoadForm = True
        chkMapHideMap.Checked = False
        pclsCommonCode.gf_InitializeDGVMappingRowVisible(dgvMapping, chkMapHideMap, iMappingDGVSelectRowIndex)
        bIsLoadForm = False

        dgvMapping.Rows(iMappingDGVSelectRowIndex).Cells("Code").Selected = True

        With pclsTrxCompareTool

            .gf_InitializeDGVMapDetail(dgvMappingDetail)

            '2) Change source to Mappting DGV from account detail
            '7) Find mapping row data for sum up the total 
            .gs_InitializeDGVMappingDetailData( _
                dgvMapping.Rows(iMappingDGVSelectRowIndex).Cells("COA_Code").Tag, _
                dgvMapping.Rows(iMappingDGVSelectRowIndex).Cells("Fin_COA_LevelThree_Code").Value, _
                dgvMapping.Rows(iMappingDGVSelectRowIndex).Cells("Fin_COA_LevelTwo_Code").Value, _
                dtblL4, dtblL3, dtblL2, dgvMappingDetail)
        End With

        ' The mapping tab is shown only after the detail grid has been filled for the selected
        ' row.
        tabComparing.SelectTab("TabCompareMapping")

    End Sub

#End Region

#Region "Account DGV Cell Click"

    ''' <summary>
    ''' A click in column 2 jumps to the Level 3 account whose COA_LevelThree_Code Tag is stored on
    ''' the clicked row.
    ''' </summary>
    Private Sub dgvL2L3_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvL2L3.CellClick
        Dim sFinCode As String
        If dgvL2L3.SelectedCells.Count > 0 Then
            If e.ColumnIndex = 2 Then
                If e.RowIndex <> -1 Then
                    sFinCode = dgvL2L3.Rows(e.RowIndex).Cells("COA_LevelThree_Code").Tag
                    dgvGoToL3DGVCommon(sFinCode)
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Runs only when the Level 3 grid has rows. It matches on the COA_LevelThree_Code Tag and
    ''' falls back to row 0 when nothing matches.
    ''' </summary>
    Private Sub dgvGoToL3DGVCommon(ByRef sFinCode As String)
        Dim i As Integer
        Dim iRow As Integer

        If dgvLevel3.Rows.Count > 0 Then
            iRow = 0
            For i = 0 To dgvLevel3.Rows.Count - 1
                If dgvLevel3.Rows(i).Cells("COA_LevelThree_Code").Tag = sFinCode Then
                    iRow = i
                    Exit For
                End If
            Next


            iL3DGVSelectRowIndex = iRow
            blnL3DGVSelectCell = True

            ' The target row is made visible even if the Level 3 filters had hidden it, so it can
            ' be selected and scrolled to.
            dgvLevel3.Rows(iL3DGVSelectRowIndex).Visible = True
            dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells("COA_LevelThree_Code").Selected = True

            If iL3DGVSelectRowIndex <> -1 Then
                pclsCommonCode.AutoChanged_DGV_VerticalScrollRowIndex_Display(dgvLevel3, iL3DGVSelectRowIndex)
            End If

            With pclsTrxCompareTool

                .gf_InitializeDGVAccountDetail(dgvLevel3Detail, False)
                .gs_InitializeDGVAccountDetailData(dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells("COA_LevelThree_Code").Tag, 3, dtblMapping, dgvLevel3Detail, chkL3HideTB)

                pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel3Detail, txtLevel3Total)

                '3) Select related data for L4 Dgv
                .gf_InitializeDGVL3L4(dgvL3L4)

                ' Fills the list of Level 4 accounts under the chosen Level 3 account from dtblL4,
                ' then shows the Level 3 tab.
                pclsCommonCode.gs_InitializeDGVL3L4Data(dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells("COA_LevelThree_Code").Tag, dtblL4, dgvL3L4)
            End With
            tabComparing.SelectTab("TabCompareL3")
        End If
    End Sub

    ''' <summary>
    ''' A click in column 2 jumps to the Level 4 account whose COA_Code Tag is stored on the clicked
    ''' row.
    ''' </summary>
    Private Sub dgvL3L4_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvL3L4.CellClick
        Dim sFinCode As String
        If dgvL3L4.SelectedCells.Count > 0 Then
            If e.ColumnIndex = 2 Then
                If e.RowIndex <> -1 Then
                    sFinCode = dgvL3L4.Rows(e.RowIndex).Cells("COA_Code").Tag
                    dgvGoToL4DGVCommon(sFinCode)
                End If
            End If
        End If

    End Sub
#End Region

#End Region

End Class
