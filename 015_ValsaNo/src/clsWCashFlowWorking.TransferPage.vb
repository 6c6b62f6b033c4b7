' Moves debit/credit account rows from the bottom grid into the top entry grid for the leasing
' excess depreciation transfer. A single routine picks the key column by level: SubGroup at group
' level, Entity otherwise. It stops when the tagged amounts sum to zero, then stages each
' non-duplicate, non-zero bottom row in a temporary DataTable before writing the staged rows into
' dgTop. At entity level each written row also gets rate, local amount, forex and equity figures,
' with the forex values coming from gs_ComputeForexDifference and gs_ComputeEquityForexDifference.
' If an exception occurs and dgTop already held rows, the rows added during the call are removed
' again.
Option Strict Off
Option Explicit On

Imports FMergeBusiness.clsExtended
Imports DrateTix
Imports RalviRel.ModuleMessageBox
Imports RalviRel.ModuleApplication

Partial Public Class clsWCashFlowWorking
    Inherits FMergeBusiness.clsData

#Region " TRANSFER LEASING EXCESS DEPRECIATION "

    ''' <summary>
    ''' Of the ByRef parameters, only blnRetrieveData is written back; it is set to False after a
    ''' successful transfer. The grids are changed through their row collections, and the other
    ''' flags are only read.
    ''' </summary>
    Public Sub gs_TransferPageButtonClick(ByRef bIsGroupLevel As Boolean, ByRef dgBottom As DrateTix.FMerge_DataGridViewEntry, _
                                              ByRef dgTop As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                              ByRef blnRetrieveData As Boolean, ByRef cboSubCategory As DrateTix.FMerge_LookUp, ByRef blnClearData As Boolean)
        ' Stays -1 until just before rows are written to dgTop, so the Catch block rolls nothing
        ' back if a failure happens earlier.
        Dim iTopRowCountBefore As Integer = -1
        Try
            Dim ColumnIndex As String = ""
            Dim iDuplicatedRowCount As Integer = 0
            Dim iPostedRowCount As Integer = 0
            Dim iRowCount As Integer
            Dim iColIndex As Integer
            Dim FromTotalAmount As Double = 0

            Dim FromTokenDatable As New DataTable

            Dim newDRFromDt As DataRow
            Dim EquityResult As Double

            ' The key column name is used both to read grid cells and to name a temp table column,
            ' so group and entity grids must expose the matching column.
            If bIsGroupLevel = True Then
                ColumnIndex = "SubGroup"

            Else
                ColumnIndex = "Entity"
            End If

            '---------------------------------------
            'Clearing Data
            '---------------------------------------
            If blnClearData = True Then
                ' With dgTop cleared, the duplicate check below has nothing to match against, so
                ' every non-zero bottom row is staged.
                dgTop.Rows.Clear()
            End If
            '---------------------------------------

            '---------------------------------------
            'Sum the Total Amount
            '---------------------------------------
            With dgBottom
                ' Only rows whose key cell carries a Tag contribute to the total.
                If .Rows.Count > 0 Then
                    For x As Integer = 0 To .Rows.Count - 1
                        If IsDBStrNull(dgBottom.Rows(x).Cells(ColumnIndex).Tag) <> vbNullString Then
                            FromTotalAmount = FromTotalAmount + IsDBNumberNull(dgBottom.Rows(x).Cells("Amount").Value)
                        End If
                    Next
                End If
            End With
            ' The check is on the net sum, so amounts of 100 and -100 total 0 and block the whole
            ' transfer, even though each row is non-zero.
            If FromTotalAmount = 0.0 Then
                gclsError.gf_ErrorHandler("NoPostZeroAmt", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                Exit Sub
            End If
            '-----------------------------------------

            '-----------------------------------------
            'Create a Temp table
            '-----------------------------------------
            With FromTokenDatable
                ' Fin_Entity_Main_Code and the two *Fin_COA_Code columns carry the cell Tags,
                ' while the remaining columns carry the displayed Values. Amounts and rates are
                ' kept as strings and converted again when read back.
                .Columns.Add("Fin_Entity_Main_Code", GetType(String))
                .Columns.Add(ColumnIndex, GetType(String))
                .Columns.Add("DrFin_COA_Code", GetType(String))
                .Columns.Add("DrAccCode", GetType(String))
                .Columns.Add("DrAccDesc", GetType(String))
                .Columns.Add("CrFin_COA_Code", GetType(String))
                .Columns.Add("CrAccCode", GetType(String))
                .Columns.Add("CrAccDesc", GetType(String))
                .Columns.Add("Amount", GetType(String))
                ' Rate, LocalAmount and EquityRate exist only at entity level, and every later
                ' access to them is guarded by the same flag.
                If bIsGroupLevel <> True Then
                    .Columns.Add("Rate", GetType(String))
                    .Columns.Add("LocalAmount", GetType(String))
                    .Columns.Add("EquityRate", GetType(String))
                End If
            End With
            '-----------------------------------------

            With dgBottom
                If .Rows.Count > 0 Then
                    For x As Integer = 0 To .Rows.Count - 1

                        '---------------------------------------
                        'Filter Duplicated
                        '---------------------------------------
                        iDuplicatedRowCount = 0
                        ' A bottom row is skipped if any existing top row has the same key Tag,
                        ' debit Tag, credit Tag and Amount. Bottom rows are compared only with
                        ' dgTop, not with each other, so two identical bottom rows are both
                        ' staged.
                        If dgTop.Rows.Count > 0 Then
                            For y As Integer = 0 To dgTop.Rows.Count - 1
                                If ((IsDBStrNull(dgBottom.Rows(x).Cells(ColumnIndex).Tag) = IsDBStrNull(dgTop.Rows(y).Cells(ColumnIndex).Tag)) And _
                                    (IsDBStrNull(dgBottom.Rows(x).Cells("DrAccCode").Tag) = IsDBStrNull(dgTop.Rows(y).Cells("DrAccCode").Tag)) And _
                                    (IsDBStrNull(dgBottom.Rows(x).Cells("CrAccCode").Tag) = IsDBStrNull(dgTop.Rows(y).Cells("CrAccCode").Tag)) And _
                                    (IsDBNumberNull(dgBottom.Rows(x).Cells("Amount").Value) = IsDBNumberNull(dgTop.Rows(y).Cells("Amount").Value))) Then

                                    If bIsGroupLevel = True Then
                                        iDuplicatedRowCount += 1
                                        Exit For
                                    Else
                                        ' At entity level a match also needs equal Rate and
                                        ' EquityRate. A row that differs only in rate therefore
                                        ' counts as new.
                                        If ((IsDBNumberNull(dgBottom.Rows(x).Cells("Rate").Value) = IsDBNumberNull(dgTop.Rows(y).Cells("Rate").Value)) And _
                                            (IsDBNumberNull(dgBottom.Rows(x).Cells("EquityRate").Value) = IsDBNumberNull(dgTop.Rows(y).Cells("EquityRate").Value))) Then
                                            iDuplicatedRowCount += 1
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next
                        End If
                        '--------------------------------------

                        If iDuplicatedRowCount = 0 Then

                            ' Zero-amount rows are dropped here even when they are not duplicates,
                            ' which later makes the transfer report as partial.
                            If IsDBNumberNull(dgBottom.Rows(x).Cells("Amount").Value) <> 0.0 Then
                                '--------------------------------------
                                'FILL TABLE TO SAVE
                                '--------------------------------------
                                newDRFromDt = FromTokenDatable.NewRow
                                newDRFromDt("Fin_Entity_Main_Code") = dgBottom.Rows(x).Cells(ColumnIndex).Tag
                                newDRFromDt(ColumnIndex) = dgBottom.Rows(x).Cells(ColumnIndex).Value
                                newDRFromDt("DrFin_COA_Code") = dgBottom.Rows(x).Cells("DrAccCode").Tag
                                newDRFromDt("DrAccCode") = dgBottom.Rows(x).Cells("DrAccCode").Value
                                newDRFromDt("DrAccDesc") = dgBottom.Rows(x).Cells("DrAccDesc").Value
                                newDRFromDt("CrFin_COA_Code") = dgBottom.Rows(x).Cells("CrAccCode").Tag
                                newDRFromDt("CrAccCode") = dgBottom.Rows(x).Cells("CrAccCode").Value
                                newDRFromDt("CrAccDesc") = dgBottom.Rows(x).Cells("CrAccDesc").Value
                                newDRFromDt("Amount") = dgBottom.Rows(x).Cells("Amount").Value
                                If bIsGroupLevel <> True Then
                                    newDRFromDt("Rate") = dgBottom.Rows(x).Cells("Rate").Value
                                    newDRFromDt("LocalAmount") = dgBottom.Rows(x).Cells("LocalAmount").Value
                                    newDRFromDt("EquityRate") = dgBottom.Rows(x).Cells("EquityRate").Value
                                End If
                                FromTokenDatable.Rows.Add(newDRFromDt)
                                '--------------------------------------
                            End If

                        End If
                    Next
                End If
            End With

            '--------------------------------------------------------
            'Check if the current datatable is empty
            '--------------------------------------------------------
            If FromTokenDatable.Rows.Count = 0 Then
                ' Reached when every bottom row was either a duplicate or zero.
                gclsError.gf_ErrorHandler("DuplicatedPostingFailedZeroNo", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                Exit Sub
            End If
            '--------------------------------------------------------

            '------------------------------------------
            'Transfer to DGVentry
            '------------------------------------------
            iTopRowCountBefore = dgTop.Rows.Count
            ' Staged rows are written only after all filtering is done, so a warning exit above
            ' leaves dgTop untouched.
            With FromTokenDatable
                If .Rows.Count > 0 Then
                    For x As Integer = 0 To .Rows.Count - 1
                        dgTop.Rows.Add()
                        ' Count - 2 is the row just added when the grid keeps its blank new-entry
                        ' row last. For example, 3 data rows plus the entry row give 4; after Add
                        ' there are 5, and index 3 is the new row.
                        iRowCount = dgTop.Rows.Count - 2
                        dgTop.Rows(iRowCount).Cells(ColumnIndex).Tag = .Rows(x).Item("Fin_Entity_Main_Code")
                        dgTop.Rows(iRowCount).Cells(ColumnIndex).Value = .Rows(x).Item(ColumnIndex)
                        dgTop.Rows(iRowCount).Cells("DrAccCode").Tag = .Rows(x).Item("DrFin_COA_Code")
                        dgTop.Rows(iRowCount).Cells("DrAccCode").Value = .Rows(x).Item("DrAccCode")
                        ' Transferred cells are made white and editable so the user can adjust the
                        ' copied accounts and amounts in the top grid.
                        dgTop.Rows(iRowCount).Cells("DrAccCode").Style.BackColor = Color.White
                        dgTop.Rows(iRowCount).Cells("DrAccCode").ReadOnly = False
                        dgTop.Rows(iRowCount).Cells("DrAccDesc").Tag = .Rows(x).Item("DrFin_COA_Code")
                        dgTop.Rows(iRowCount).Cells("DrAccDesc").Value = .Rows(x).Item("DrAccDesc")
                        dgTop.Rows(iRowCount).Cells("DrAccDesc").Style.BackColor = Color.White
                        dgTop.Rows(iRowCount).Cells("DrAccDesc").ReadOnly = False
                        dgTop.Rows(iRowCount).Cells("CrAccCode").Tag = .Rows(x).Item("CrFin_COA_Code")
                        dgTop.Rows(iRowCount).Cells("CrAccCode").Value = .Rows(x).Item("CrAccCode")
                        dgTop.Rows(iRowCount).Cells("CrAccCode").Style.BackColor = Color.White
                        dgTop.Rows(iRowCount).Cells("CrAccCode").ReadOnly = False
                        dgTop.Rows(iRowCount).Cells("CrAccDesc").Tag = .Rows(x).Item("CrFin_COA_Code")
                        dgTop.Rows(iRowCount).Cells("CrAccDesc").Value = .Rows(x).Item("CrAccDesc")
                        dgTop.Rows(iRowCount).Cells("CrAccDesc").Style.BackColor = Color.White
                        dgTop.Rows(iRowCount).Cells("CrAccDesc").ReadOnly = False
                        dgTop.Rows(iRowCount).Cells("Amount").Value = .Rows(x).Item("Amount")
                        dgTop.Rows(iRowCount).Cells("Amount").Style.BackColor = Color.White
                        dgTop.Rows(iRowCount).Cells("Amount").ReadOnly = False
                        dgTop.Rows(iRowCount).Cells("Amount").Selected = True
                        If bIsGroupLevel <> True Then
                            dgTop.Rows(iRowCount).Cells("Rate").Value = .Rows(x).Item("Rate")
                            dgTop.Rows(iRowCount).Cells("Rate").Style.BackColor = Color.White
                            dgTop.Rows(iRowCount).Cells("Rate").ReadOnly = False

                            dgTop.Rows(iRowCount).Cells("LocalAmount").Value = .Rows(x).Item("LocalAmount")

                            Dim dForex As Double = 0.0


                            ' The forex difference is written into dForex by reference, and the
                            ' resulting value goes into the Forex cell below.
                            gs_ComputeForexDifference(dgTop.Rows(iRowCount).Cells(ColumnIndex).Tag, _
                                                      cboPeriod, IsDBNumberNull(dgTop.Rows(iRowCount).Cells("Amount").Value), _
                                                      IsDBNumberNull(dgTop.Rows(iRowCount).Cells("Rate").Value), dForex, cboSubCategory, True, dgTop, iRowCount)
                            ' Under Option Strict Off, False converts to 0 digits after the
                            ' decimal, so the forex value is shown as a whole number.
                            dgTop.Rows(iRowCount).Cells("Forex").Value = FormatNumber(dForex, False)

                            dgTop.Rows(iRowCount).Cells("LocalAmount").Selected = True


                            dgTop.Rows(iRowCount).Cells("EquityRate").Value = .Rows(x).Item("EquityRate")
                            dgTop.Rows(iRowCount).Cells("EquityRate").Style.BackColor = Color.White
                            dgTop.Rows(iRowCount).Cells("EquityRate").ReadOnly = False

                            ' EquityAmount is Amount times EquityRate rounded to a whole number.
                            ' For example, 1500.4 × 0.3 = 450.12 gives 450. Math.Round rounds
                            ' halves to even, so 450.5 also gives 450.
                            EquityResult = IsDBNumberNull(.Rows(x).Item("Amount")) * IsDBNumberNull(.Rows(x).Item("EquityRate"))
                            EquityResult = System.Math.Round(EquityResult, 0)
                            dgTop.Rows(iRowCount).Cells("EquityAmount").Value = FormatNumber(EquityResult, False)

                            Dim dblEquityForex As Double = 0.0

                            ' Works like the forex call above but uses EquityRate, and its result
                            ' fills EquityForex.
                            gs_ComputeEquityForexDifference(dgTop.Rows(iRowCount).Cells(ColumnIndex).Tag, cboPeriod, _
                                                            IsDBNumberNull(dgTop.Rows(iRowCount).Cells("Amount").Value), _
                                                            IsDBNumberNull(dgTop.Rows(iRowCount).Cells("EquityRate").Value), dblEquityForex, cboSubCategory, _
                                                            dgTop, iRowCount, True)
                            dgTop.Rows(iRowCount).Cells("EquityForex").Value = FormatNumber(dblEquityForex, False)

                            dgTop.Rows(iRowCount).Cells("EquityAmount").Selected = True
                        End If
                    Next
                End If
            End With
            '------------------------------------------
            '------------------------------------------
            'Check if posted
            '------------------------------------------
            iColIndex = dgBottom.Rows.Count
            ' The success message appears only when every bottom row was staged. For example, 5
            ' bottom rows with one duplicate and one zero amount stage 3, and 3 ≠ 5 shows the
            ' partial message.
            iPostedRowCount = FromTokenDatable.Rows.Count

            If iColIndex = iPostedRowCount Then
                gclsError.gf_ErrorHandler("PostSuccessZeroNo", MessageBoxButtons.OK, MessageBoxIcon.Information, False)

            Else
                gclsError.gf_ErrorHandler("PostPartialZeroNo", MessageBoxButtons.OK, MessageBoxIcon.Information, False)

            End If
            '-------------------------------------------

            blnRetrieveData = False

        Catch ex As Exception
            ' A count of 0 or the -1 sentinel skips the rollback, so rows added to an initially
            ' empty dgTop are not removed.
            If iTopRowCountBefore > 0 Then
                Do While dgTop.Rows.Count > iTopRowCountBefore
                    ' Added rows sit from index iTopRowCountBefore - 1 onward, in front of the
                    ' trailing entry row. Removing at that index repeatedly deletes them until the
                    ' count returns to its earlier value.
                    dgTop.Rows.RemoveAt(iTopRowCountBefore - 1)
                Loop
            End If
            ' The error is reported after the rollback, so the grid is already restored when the
            ' message appears.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

#End Region

End Class
