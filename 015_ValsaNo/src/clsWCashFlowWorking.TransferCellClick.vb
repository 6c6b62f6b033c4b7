' Copies one selected row from the lower grid into the upper grid, after first checking that the
' upper grid holds no matching row. The match test uses the level key column (SubGroup or Entity),
' the debit and credit account codes and the amount, and at entity level also both rates. A match
' shows a warning and returns with dgTop unchanged. Otherwise a row is added, tags and values are
' copied, and the copied cells are unlocked. Entity-level rows then get forex and equity forex
' values from gs_ComputeForexDifference and gs_ComputeEquityForexDifference, which are given the
' new row index and dgTop.
Imports DrateTix
Imports FMergeBusiness
Imports System.Data.SqlClient

Partial Public Class clsWCashFlowWorking
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' iRowIndex indexes dgBottom, the source row. blnRetrieveData is set to False only when the
    ''' post succeeds.
    ''' </summary>
    Public Sub gs_TransferDataGridCellClick(ByRef bIsGroupLevel As Boolean, ByRef dgTop As DrateTix.FMerge_DataGridViewEntry, ByRef iRowIndex As Integer, ByRef dgBottom As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef blnRetrieveData As Boolean, ByRef cboSubCategory As DrateTix.FMerge_LookUp)

        'To copy the selected row from the 'Entry of Transaction for Sub-Categories' datagrid to the 'All Transactions for the selected Sub-Categories' datagrid 
        Try

            Dim iCount As Integer
            Dim iNewRowIndex As Integer
            Dim iCriteriaCount As Integer
            Dim strColumnName As String = ""
            Dim dblForex As Double
            Dim dblEquityForex As Double

            iCriteriaCount = 0
            iNewRowIndex = 0


            'To determine duplicated entry
            If bIsGroupLevel = True Then
                ' The same key column is used for the duplicate test, the copy, and the Tag passed
                ' to both compute routines.
                strColumnName = "SubGroup"
            Else
                strColumnName = "Entity"
            End If

            With dgTop
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1
                        ' Rows whose key Tag is empty are skipped, so they can never count as
                        ' duplicates.
                        If clsExtended.IsDBStrNull(.Rows(iCount).Cells(strColumnName).Tag) <> "" Then
                            ' Every condition must hold for a match. The key Tags are compared
                            ' directly, while the account codes and amounts are compared after
                            ' passing through the clsExtended null helpers.
                            If .Rows(iCount).Cells(strColumnName).Tag = dgBottom.Rows(iRowIndex).Cells(strColumnName).Tag And clsExtended.IsDBStrNull(.Rows(iCount).Cells("DrAccCode").Tag) = clsExtended.IsDBStrNull(dgBottom.Rows(iRowIndex).Cells("DrAccCode").Tag) And clsExtended.IsDBStrNull(.Rows(iCount).Cells("CrAccCode").Tag) = clsExtended.IsDBStrNull(dgBottom.Rows(iRowIndex).Cells("CrAccCode").Tag) And clsExtended.IsDBNumberNull(.Rows(iCount).Cells("Amount").Value) = clsExtended.IsDBNumberNull(dgBottom.Rows(iRowIndex).Cells("Amount").Value) Then
                                If bIsGroupLevel = True Then
                                    iCriteriaCount = iCriteriaCount + 1
                                Else
                                    ' At entity level, Rate and EquityRate must also be equal, so
                                    ' the same accounts and amount at a different rate are not
                                    ' treated as a duplicate.
                                    If clsExtended.IsDBNumberNull(.Rows(iCount).Cells("Rate").Value) = clsExtended.IsDBNumberNull(dgBottom.Rows(iRowIndex).Cells("Rate").Value) And clsExtended.IsDBNumberNull(.Rows(iCount).Cells("EquityRate").Value) = clsExtended.IsDBNumberNull(dgBottom.Rows(iRowIndex).Cells("EquityRate").Value) Then
                                        iCriteriaCount = iCriteriaCount + 1
                                    End If

                                End If
                            End If
                        End If
                    Next iCount
                End If
            End With

            ' A single match is enough to stop the post before any row is added.
            If iCriteriaCount > 0 Then
                gclsError.gf_ErrorHandler("DuplicatedPostingFailed", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                Exit Sub
            End If

            With dgTop
                .Rows.Add()
                ' After Add, the new row sits just before a trailing new-row entry when the grid
                ' keeps one, so Count - 2 points at it. For example, 3 data rows plus the new-row
                ' entry give 4, Add makes 5, and index 3 is the added row.
                iNewRowIndex = .Rows.Count - 2


                .Rows(iNewRowIndex).Cells(strColumnName).Tag = dgBottom.Rows(iRowIndex).Cells(strColumnName).Tag
                .Rows(iNewRowIndex).Cells(strColumnName).Value = dgBottom.Rows(iRowIndex).Cells(strColumnName).Value
                .Rows(iNewRowIndex).Cells("DrAccCode").Tag = dgBottom.Rows(iRowIndex).Cells("DrAccCode").Tag
                .Rows(iNewRowIndex).Cells("DrAccCode").Value = dgBottom.Rows(iRowIndex).Cells("DrAccCode").Value
                ' Each copied cell is given a white background and made editable so the user can
                ' adjust the posted row.
                .Rows(iNewRowIndex).Cells("DrAccCode").Style.BackColor = System.Drawing.Color.White
                .Rows(iNewRowIndex).Cells("DrAccCode").ReadOnly = False
                .Rows(iNewRowIndex).Cells("DrAccDesc").Tag = dgBottom.Rows(iRowIndex).Cells("DrAccDesc").Tag
                .Rows(iNewRowIndex).Cells("DrAccDesc").Value = dgBottom.Rows(iRowIndex).Cells("DrAccDesc").Value
                .Rows(iNewRowIndex).Cells("DrAccDesc").Style.BackColor = System.Drawing.Color.White
                .Rows(iNewRowIndex).Cells("DrAccDesc").ReadOnly = False
                .Rows(iNewRowIndex).Cells("CrAccCode").Tag = dgBottom.Rows(iRowIndex).Cells("CrAccCode").Tag
                .Rows(iNewRowIndex).Cells("CrAccCode").Value = dgBottom.Rows(iRowIndex).Cells("CrAccCode").Value
                .Rows(iNewRowIndex).Cells("CrAccCode").Style.BackColor = System.Drawing.Color.White
                .Rows(iNewRowIndex).Cells("CrAccCode").ReadOnly = False
                .Rows(iNewRowIndex).Cells("CrAccDesc").Tag = dgBottom.Rows(iRowIndex).Cells("CrAccDesc").Tag
                .Rows(iNewRowIndex).Cells("CrAccDesc").Value = dgBottom.Rows(iRowIndex).Cells("CrAccDesc").Value
                .Rows(iNewRowIndex).Cells("CrAccDesc").Style.BackColor = System.Drawing.Color.White
                .Rows(iNewRowIndex).Cells("CrAccDesc").ReadOnly = False
                .Rows(iNewRowIndex).Cells("Amount").Value = dgBottom.Rows(iRowIndex).Cells("Amount").Value
                .Rows(iNewRowIndex).Cells("Amount").Style.BackColor = System.Drawing.Color.White
                .Rows(iNewRowIndex).Cells("Amount").ReadOnly = False
                .Rows(iNewRowIndex).Cells("Amount").Selected = True


                'Compute Forex (if the row is at Entity level)
                If bIsGroupLevel = False Then
                    .Rows(iNewRowIndex).Cells("Rate").Value = dgBottom.Rows(iRowIndex).Cells("Rate").Value
                    .Rows(iNewRowIndex).Cells("Rate").Style.BackColor = System.Drawing.Color.White
                    .Rows(iNewRowIndex).Cells("Rate").ReadOnly = False

                    .Rows(iNewRowIndex).Cells("LocalAmount").Value = dgBottom.Rows(iRowIndex).Cells("LocalAmount").Value

                    ' dblForex starts at 0 and is then written into the Forex cell, so that cell
                    ' shows 0 unless the call changes the value.
                    dblForex = 0
                    gs_ComputeForexDifference(.Rows(iNewRowIndex).Cells(strColumnName).Tag, cboPeriod, clsExtended.IsDBNumberNull(.Rows(iNewRowIndex).Cells("Amount").Value), clsExtended.IsDBNumberNull(.Rows(iNewRowIndex).Cells("Rate").Value), dblForex, cboSubCategory, True, dgTop, iNewRowIndex)
                    .Rows(iNewRowIndex).Cells("Forex").Value = FMergeBusiness.clsExtended.FormatNumber(dblForex, False)
                    .Rows(iNewRowIndex).Cells("LocalAmount").Selected = True


                    .Rows(iNewRowIndex).Cells("EquityRate").Value = dgBottom.Rows(iRowIndex).Cells("EquityRate").Value
                    .Rows(iNewRowIndex).Cells("EquityRate").Style.BackColor = System.Drawing.Color.White
                    .Rows(iNewRowIndex).Cells("EquityRate").ReadOnly = False

                    ' The equity amount is Amount times EquityRate, taken from the source row and
                    ' rounded to whole units. For example, 1250.5 × 3.2 = 4001.6, which becomes
                    ' 4002. Math.Round's default sends midpoints to the even number, so 12.5
                    ' becomes 12.
                    dblEquityForex = clsExtended.IsDBNumberNull(dgBottom.Rows(iRowIndex).Cells("Amount").Value) * clsExtended.IsDBNumberNull(dgBottom.Rows(iRowIndex).Cells("EquityRate").Value)
                    dblEquityForex = Math.Round(dblEquityForex, 0)

                    .Rows(iNewRowIndex).Cells("EquityAmount").Value = FMergeBusiness.clsExtended.FormatNumber(dblEquityForex, False)

                    ' dblForex is reused to hold the equity forex result, so it is reset to 0
                    ' here. The trailing True flag sits in a different argument position than in
                    ' the earlier forex call.
                    dblForex = 0
                    gs_ComputeEquityForexDifference(.Rows(iNewRowIndex).Cells(strColumnName).Tag, cboPeriod, clsExtended.IsDBNumberNull(.Rows(iNewRowIndex).Cells("Amount").Value), clsExtended.IsDBNumberNull(.Rows(iNewRowIndex).Cells("EquityRate").Value), dblForex, cboSubCategory, dgTop, iNewRowIndex, True)
                    .Rows(iNewRowIndex).Cells("EquityForex").Value = FMergeBusiness.clsExtended.FormatNumber(dblForex, False)
                    .Rows(iNewRowIndex).Cells("EquityAmount").Selected = True
                End If


            End With


            ' This point is reached only when no exception occurred. The duplicate exit returns
            ' earlier, leaving blnRetrieveData unchanged.
            gclsError.gf_ErrorHandler("PostSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
            blnRetrieveData = False

        Catch ex As Exception
            ' An exception raised after Add leaves the partly filled row in dgTop, because nothing
            ' removes it here.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

End Class
