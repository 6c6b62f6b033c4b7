Imports DrateTix
Imports FMergeBusiness
Imports RalviRel

Partial Public Class W_Compare_Journal
    Inherits System.Windows.Forms.Form

    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents dgResultJournal As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents numAvrRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numClosingRate As DrateTix.FMerge_NumberBox

#Region "Private variables"
    Private pclsWCompareJournal As New clsWCompareJournal
    Private pclsTrxCompareTool As New clsTrxCompareTool
    Private bCellIsChange As Boolean
    Private bIsLoadForm As Boolean
    Private blnRetrievePage3Data As Boolean
#End Region

#Region "Combobox Event"

    ''' <summary>
    ''' Runs on both end-edit and cell-leave, so each branch does its work only while bCellIsChange
    ''' is set and then clears it. This way a change is processed once.
    ''' </summary>
    Private Sub dgResultJournal_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResultJournal.CellEndEdit
        With dgResultJournal
            Dim dblLocalAmt As Double
            Dim dsCOA As DataSet
            Dim strLeveOneCode As String = ""
            If .SelectedCells.Count > 0 Then
                ' Clears the error text of the first selected cell before every check, so an old
                ' message never stays on the grid.
                .SelectedCells.Item(0).ErrorText = ""
                If e.ColumnIndex = 0 Or e.ColumnIndex = 1 Then
                    If bCellIsChange = True Then
                        pclsWCompareJournal.gf_GetChartOfAccDesc(dgResultJournal, e.ColumnIndex, e.RowIndex, False)

                        'Mantis 0008354
                        pclsWCompareJournal.RetrieveDefaultCustLocAssetBusiness(cboEntity.Text("FIn_Entity_Main_Code"), dgResultJournal, dgResultJournal.Rows.Item(e.RowIndex).Cells(0).Tag, e.RowIndex)
                        'End Mantis 0008354

                        If IsDBStrNull(dgResultJournal.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).Tag) <> "" Then
                            Dim pclsTrxCompareTab As clsTrxCompareTool
                            pclsTrxCompareTab = pclsTrxCompareTool
                            dsCOA = New DataSet
                            dsCOA = pclsTrxCompareTab.gf_RetrieveCOARecord(dgResultJournal.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).Tag)
                            With dsCOA
                                If .Tables.Count > 0 Then
                                    With .Tables.Item(0)
                                        If .Rows.Count > 0 Then
                                            ' Only the first row of the first table is read. An
                                            ' account with no row leaves the code empty and the
                                            ' rate falls to 0.
                                            strLeveOneCode = CStr(.Rows.Item(0).Item("COA_LevelOne_Code"))
                                        End If
                                    End With
                                End If
                            End With

                            If strLeveOneCode <> "" Then
                                ' This compares text, not numbers. Codes from "60" upward in
                                ' character order take the average rate, and lower codes take the
                                ' closing rate.
                                If strLeveOneCode >= "60" Then
                                    .Rows.Item(e.RowIndex).Cells("Rate").Value = numAvrRate.Text
                                Else
                                    .Rows.Item(e.RowIndex).Cells("Rate").Value = numClosingRate.Text
                                End If
                            Else
                                .Rows.Item(e.RowIndex).Cells("Rate").Value = "0"
                            End If
                        Else
                            ' A cell with no account tag gets a zero rate, so its local amount
                            ' also becomes 0.
                            .Rows.Item(e.RowIndex).Cells("Rate").Value = "0"
                        End If

                        dblLocalAmt = IsDBNumberNull(.Rows.Item(e.RowIndex).Cells("TBAmt").Value) * IsDBNumberNull(.Rows.Item(e.RowIndex).Cells("Rate").Value)
                        ' Math.Round defaults to banker's rounding. For example, 1000 × 3.1234 =
                        ' 3123.4 gives 3123, and 2.5 gives 2, not 3.
                        dblLocalAmt = Math.Round(dblLocalAmt, 0)
                        .Rows.Item(e.RowIndex).Cells("LocalAmt").Value = clsExtended.FormatNumber(dblLocalAmt, False)
                        ' Clearing the flag here stops the following CellLeave call from running
                        ' the lookups again.
                        bCellIsChange = False
                    End If
                ElseIf e.ColumnIndex = 2 Then
                    If bCellIsChange = True Then
                        .Rows.Item(e.RowIndex).Cells("TBAmt").Value = clsExtended.FormatNumber(IsDBNumberNull(.Rows.Item(e.RowIndex).Cells("TBAmt").Value), False)
                        dblLocalAmt = IsDBNumberNull(.Rows.Item(e.RowIndex).Cells("TBAmt").Value) * IsDBNumberNull(.Rows.Item(e.RowIndex).Cells("Rate").Value)
                        dblLocalAmt = Math.Round(dblLocalAmt, 0)
                        .Rows.Item(e.RowIndex).Cells("LocalAmt").Value = clsExtended.FormatNumber(dblLocalAmt, False)
                        bCellIsChange = False
                    End If
                ElseIf e.ColumnIndex = 3 Then
                    If bCellIsChange = True Then
                        .Rows.Item(e.RowIndex).Cells("Rate").Value = clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(.Rows.Item(e.RowIndex).Cells("Rate").Value))
                        dblLocalAmt = IsDBNumberNull(.Rows.Item(e.RowIndex).Cells("TBAmt").Value) * IsDBNumberNull(.Rows.Item(e.RowIndex).Cells("Rate").Value)
                        dblLocalAmt = Math.Round(dblLocalAmt, 0)
                        .Rows.Item(e.RowIndex).Cells("LocalAmt").Value = clsExtended.FormatNumber(dblLocalAmt, False)
                        bCellIsChange = False
                    End If
                ElseIf e.ColumnIndex = 5 Or e.ColumnIndex = 6 Or e.ColumnIndex = 7 Then
                    If bCellIsChange = True Then
                        ' Columns 5 to 7 only refresh the description. Rate and local amount stay
                        ' as they are.
                        pclsWCompareJournal.gf_GetChartOfAccDesc(dgResultJournal, e.ColumnIndex, e.RowIndex, False)
                        bCellIsChange = False
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub dgResultJournal_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResultJournal.CellLeave
        dgResultJournal_CellEndEdit(sender, e)
    End Sub

    Private Sub dgResultJournal_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResultJournal.CellValueChanged
        With dgResultJournal
            ' While the form loads, filled-in values must not count as user edits.
            If bIsLoadForm = False Then
                ' Column 4 is left out, so editing it never triggers a recompute.
                If e.ColumnIndex = 0 Or e.ColumnIndex = 1 Or e.ColumnIndex = 2 Or e.ColumnIndex = 3 Or e.ColumnIndex = 5 Or e.ColumnIndex = 6 Or e.ColumnIndex = 7 Then
                    bCellIsChange = True
                    blnRetrievePage3Data = True
                End If
            End If
        End With
    End Sub
#End Region

End Class
