' Rebuilds the transaction compare form's chart-of-account grids in a fixed top-down order: the
' mapping detail, then level two, level three and level four. For each level, the level grid is
' rebuilt from its data table and row visibility is applied from that level's checkboxes. Then, if
' a row in that level was selected, the row is re-selected, its detail grid and total box are
' reloaded and, for levels two and three, the grid of the next level is filled. The selection
' flags and row-index fields on the form decide which of these blocks run.
Imports FMerge_Business_Logic
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop.Excel
Imports GraphLibrary
Partial Public Class Trx_Compare_Tool
    Inherits DrateTix.bsForm

    ''' <summary>
    ''' A selection flag set to True requires its row index to point at a row that still exists
    ''' after the grid above it is rebuilt, otherwise the Rows lookup fails. For example, with
    ''' blnL2DGVSelectCell True and iL2DGVSelectRowIndex 3, row 3 of the new dgvLevel2 is selected
    ''' and its COA_LevelTwo_Code Tag drives the detail load.
    ''' </summary>
    Private Sub btnSingleL4JrClickDetail()
        ' Calls that start with a bare dot go to pclsTrxCompareTool, while the total and
        ' child-grid helpers are called on pclsCommonCode by name.
        With pclsTrxCompareTool
            ' Without a mapping selection the mapping detail step is skipped, and dtblL4, dtblL3
            ' and dtblL2 are used below as they already stand.
            If blnMappingDGVSelectCell = True Then
                '//[dgvMappingDetail->2nd datagridview]
                .gf_InitializeDGVMapDetail(Me.dgvMappingDetail)

                '//[dgvMapping->1st datagridview][iMappingDGVSelectRowIndex->selected 1st datagridview row]
                '//[dgvMappingDetail->2nd datagridview]
                '//[dtblL4->level4 datatable][dtblL3->level3 datatable][dtblL2->level datatable]
                Dim strCoaCode As String
                Dim strCoaCodeL3 As String
                Dim strCoaCodeL2 As String
                With Me.dgvMapping.Rows(iMappingDGVSelectRowIndex)
                    ' The level four code is read from the cell's Tag, while the level three and
                    ' level two codes come from the cell values.
                    strCoaCode = .Cells("COA_Code").Tag
                    strCoaCodeL3 = .Cells("Fin_COA_LevelThree_Code").Value
                    strCoaCodeL2 = .Cells("Fin_COA_LevelTwo_Code").Value

                    ' The three codes and the three level tables go in together, before those
                    ' tables are used to build the level grids further down.
                    pclsTrxCompareTool.gs_InitializeDGVMappingDetailData(strCoaCode, strCoaCodeL3, strCoaCodeL2, dtblL4, dtblL3, dtblL2, Me.dgvMappingDetail)

                    ' Writes the variables back into the row, so the cells hold whatever the
                    ' variables contain after the call.
                    .Cells("Fin_COA_LevelTwo_Code").Value = strCoaCodeL2
                    .Cells("Fin_COA_LevelThree_Code").Value = strCoaCodeL3
                    .Cells("COA_Code").Tag = strCoaCode
                End With
            End If

            '//dgvLevel2->3rd datagridview
            '//'//dtblL2->level2 datatable
            .gf_InitializeDGVL2(Me.dgvLevel2, dtblL2)
            '//[chkL2VarZero->3rd datagridview checkbox, chkL2NetVar->3rd datagridview checkbox,chkL2ExpectedValue->3rd datagridview checkbox]
            '//[iL2DGVSelectRowIndex->selected 3rd datagridview row]
            .gf_InitializeDGVAccountRowVisible(Me.dgvLevel2, Me.chkL2VarZero, Me.chkL2NetVar, Me.chkL2ExpectedValue, Me.iL2DGVSelectRowIndex, 2, Me.chkL2Amt)

            ' The level two row is re-selected only after the row visibility rules have been
            ' applied, because the grid was just rebuilt and the earlier selection was lost.
            If blnL2DGVSelectCell = True Then
                Me.dgvLevel2.Rows(iL2DGVSelectRowIndex).Cells("COA_LevelTwo_Code").Selected = True

                '//dgvLevel2Detail->4th datagridview
                .gf_InitializeDGVAccountDetail(Me.dgvLevel2Detail, False)

                '//[dgvLevel2->3rd datagridview][iL2DGVSelectRowIndex->selected 3rd datagridview row][dtblMapping->Trxcode datatable][dgvLevel2Detail->4th datagridview]
                '//[chkL2HideTB->4th datagridview checkbox]
                Dim strCoaCode As String
                ' The Tag of the level two code cell, not its displayed value, is the key for the
                ' detail and child loads.
                With Me.dgvLevel2.Rows(iL2DGVSelectRowIndex).Cells("COA_LevelTwo_Code")
                    strCoaCode = .Tag
                    ' The level number 2 and the hide checkbox go with the code, so the same
                    ' helper serves levels two, three and four.
                    pclsTrxCompareTool.gs_InitializeDGVAccountDetailData(strCoaCode, 2, dtblMapping, Me.dgvLevel2Detail, Me.chkL2HideTB)
                    .Tag = strCoaCode
                End With

                '//[dgvLevel2Detail->4th datagridview][txtLevel2Total->4th datagridview FMerge_NumberBox]
                pclsCommonCode.gs_Compute_AccountDetailTotal(Me.dgvLevel2Detail, Me.txtLevel2Total)

                '//dgvL2L3->5th datagridview
                .gf_InitializeDGVL2L3(Me.dgvL2L3)
                '//[dgvLevel2->3rd datagridview][iL2DGVSelectRowIndex->selected 3rd datagridview row][dtblL3->level3 datatable][dgvl2l3->5th datagridview]
                With Me.dgvLevel2.Rows(iL2DGVSelectRowIndex).Cells("COA_LevelTwo_Code")
                    ' The code is read again from the same Tag after the write-back above, so the
                    ' child grid is keyed by the same code as the detail grid.
                    strCoaCode = .Tag
                    ' Fills the level two to level three grid from dtblL3 for the selected level
                    ' two code.
                    pclsCommonCode.gs_InitializeDGVL2L3Data(strCoaCode, dtblL3, Me.dgvL2L3)
                    .Tag = strCoaCode
                End With
            End If
            '//dgvLevel3->6th datagridview
            '//dtblL3->level3 datatable
            .gf_InitializeDGVL3(Me.dgvLevel3, dtblL3)
            '//[chkL3VarZero->6th datagridview checkbox][chkL3NetVar->6th datagridview checkbox][chkL3ExpectedValue->6th datagridview checkbox]
            '//[iL3DGVSelectRowIndex->selected 6th datagridview row]
            .gf_InitializeDGVAccountRowVisible(Me.dgvLevel3, Me.chkL3VarZero, Me.chkL3NetVar, Me.chkL3ExpectedValue, Me.iL3DGVSelectRowIndex, 3, Me.chkL3Amt)

            If blnL3DGVSelectCell = True Then
                ' This follows the same sequence as level two: re-select the row, load its detail
                ' and total, then fill the next level's grid.
                Me.dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells("COA_LevelThree_Code").Selected = True

                '//dgvLevel3Detail->7th datagridview
                .gf_InitializeDGVAccountDetail(Me.dgvLevel3Detail, False)

                '//[dgvLevel3->6th datagridview][iL3DGVSelectRowIndex->selected 6th datagridview row][dtblMapping->Trxcodedatatable]
                '//[dgvLevel3Detail->7th datagridview][chkL3HideTB->7th datagridview checkbox]
                Dim strCoaCode As String
                With Me.dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells("COA_LevelThree_Code")
                    strCoaCode = .Tag
                    ' Level number 3 and chkL3HideTB take the place of the level two arguments.
                    pclsTrxCompareTool.gs_InitializeDGVAccountDetailData(strCoaCode, 3, dtblMapping, Me.dgvLevel3Detail, Me.chkL3HideTB)
                    .Tag = strCoaCode
                End With

                '//[dgvLevel3Detail->7th datagridview][txtLevel3Total->7th datagridview FMerge_NumberBox]
                pclsCommonCode.gs_Compute_AccountDetailTotal(Me.dgvLevel3Detail, Me.txtLevel3Total)

                '//dgvL3L4->8th datagridview
                .gf_InitializeDGVL3L4(Me.dgvL3L4)

                '//[dgvLevel3->6th datagridview][iL3DGVSelectRowIndex->selected 6th datagridview row][dtblL4->level4 datatable]
                '//[dgvL3L4->8th datagridview]
                With Me.dgvLevel3.Rows(iL3DGVSelectRowIndex).Cells("COA_LevelThree_Code")
                    strCoaCode = .Tag
                    ' Fills the level three to level four grid from dtblL4 for the selected level
                    ' three code.
                    pclsCommonCode.gs_InitializeDGVL3L4Data(strCoaCode, dtblL4, Me.dgvL3L4)
                    .Tag = strCoaCode
                End With

            End If
            '//dgvLevel4->9th datagridview
            '//dtblL4->level4 datatable
            .gf_InitializeDGVL4(Me.dgvLevel4, dtblL4)
            '//[chkL4VarZero->9th datagridview checkbox][chkL4NetVar->9th datagridview checkbox][chkL4ExpectedValue->9th datagridview checkbox]
            '//[iL4DGVSelectRowIndex->selected 9th datagridview row]
            .gf_InitializeDGVAccountRowVisible(Me.dgvLevel4, Me.chkL4VarZero, Me.chkL4NetVar, Me.chkL4ExpectedValue, Me.iL4DGVSelectRowIndex, 4, Me.chkL4Amt)

            If blnL4DGVSelectCell = True Then
                ' Level four selects its COA_Code cell, and only its detail grid is initialized
                ' with True.
                Me.dgvLevel4.Rows(iL4DGVSelectRowIndex).Cells("COA_Code").Selected = True

                '//dgvLevel4Detail->10th datagridview
                .gf_InitializeDGVAccountDetail(Me.dgvLevel4Detail, True)

                '//[dgvLevel4->9th datagridview][iL4DGVSelectRowIndex->selected 9th datagridview row][dtblMapping->Trxcode datatable]
                '//[dgvLevel4Detail->10th datagridview][chkL4HideTB->10th datagridview checkbox]
                Dim strCoaCode As String
                With Me.dgvLevel4.Rows(iL4DGVSelectRowIndex).Cells("COA_Code")
                    strCoaCode = .Tag
                    ' Level four ends the chain: after its detail and total there is no further
                    ' grid to fill.
                    pclsTrxCompareTool.gs_InitializeDGVAccountDetailData(strCoaCode, 4, dtblMapping, Me.dgvLevel4Detail, Me.chkL4HideTB)
                    .Tag = strCoaCode
                End With

                '//[dgvLevel4Detail->10th datagridview][txtLevel4Total->10th datagridview FMerge_NumberBox]
                pclsCommonCode.gs_Compute_AccountDetailTotal(Me.dgvLevel4Detail, Me.txtLevel4Total)

            End If
        End With
    End Sub
End Class
