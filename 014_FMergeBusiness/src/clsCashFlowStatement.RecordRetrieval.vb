' Loads one saved cash flow record into an editing form. It reads the record's header row, which
' sets the lookups and the forex flags. It then reads the movement, transfer, non-cash income and
' MIAcqDisp detail rows into their grids, and finally the increase/decrease line that sets the
' header, transaction and amount boxes. Every query is keyed on the record code, and most also
' filter on the current company code. Once the controls are filled, reconciliation and forex
' routines are called with those same controls, so they must run last. Any exception goes to the
' shared error handler and makes the function return False.
Imports DrateTix
Imports System.Windows.Forms

Partial Public Class clsCashFlowStatement
    Inherits clsData

#Region "Function"

    ''' <summary>
    ''' Results come back through the passed controls plus bCashFlowForexEdit and
    ''' dblCForexDifference. Returns True whenever no exception occurs, even if no header row
    ''' matched the code.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef dgvSummary As FMerge_DataGridView_Ext,
                                      ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp,
                                      ByRef cboPeriod As FMerge_LookUp, ByRef cboMainCat As FMerge_LookUp,
                                      ByRef cboSubCat As FMerge_LookUp, ByRef dgvCashFlowMovement As FMerge_DataGridViewEntry,
                                      ByRef dgvTransferInOut As FMerge_DataGridViewEntry, ByRef dgvNonCashIncome As FMerge_DataGridViewEntry,
                                      ByRef cboCashFlowHeader As FMerge_LookUp, ByRef cboTransactionDesc As FMerge_LookUp,
                                      ByRef txtAmount As FMerge_NumberBox, ByRef txtTBBegin As FMerge_NumberBox,
                                      ByRef txtTBEndPeriod As FMerge_NumberBox, ByRef txtJournalEntries As FMerge_NumberBox,
                                      ByRef txtJournalEntriesEnd As FMerge_NumberBox, ByRef txtPreAcqBegin As FMerge_NumberBox,
                                      ByRef txtDisposal As FMerge_NumberBox, ByRef txtTotalBegin As FMerge_NumberBox,
                                      ByRef txtTotalEnd As FMerge_NumberBox, ByRef txtDisposalBegin As FMerge_NumberBox,
                                      ByRef txtEndPreAcq As FMerge_NumberBox, ByRef txtVariance As FMerge_NumberBox,
                                      ByRef sPeriod As String, ByRef lblPeriod As Label, ByRef txtTBForex As FMerge_NumberBox,
                                      ByRef txtCashFlowForex As FMerge_NumberBox, ByRef txtForexTotal As FMerge_NumberBox,
                                      ByRef dgvMIAcqDisp As FMerge_DataGridViewEntry, ByRef bCashFlowForexEdit As Boolean,
                                      ByRef dblCForexDifference As Double, ByRef chkEditCFForexDifference As CheckBox,
                                      ByRef txtCashFlowSubGroupForex As FMerge_NumberBox) As Boolean

        Try
            ' Each single quote is doubled so the code can sit inside a quoted SQL literal, e.g.
            ' A'1 becomes A''1. The company code gets the same treatment on the next line.
            Dim sSafeFinCode As String = Replace(sFinCode, "'", "''")
            Dim sSafeCompanyCode As String = Replace(gCompanyCode, "'", "''")

            ' The inner joins require the subcategory, its main category and the main record to
            ' share the company's GroupCode. If either category row is missing for the company, no
            ' row returns and the form is neither initialized nor given lookup values.
            Dim sSQLCmd As String = "SELECT C.Fin_CashFlowCode, C.Fin_Period_Code, C.SubGroup_Code," & _
                    " C.Entity_Code, A.Fin_MainCategoryCode," & _
                    "        C.Fin_SubCategoryCode, CashFlowForexEdit, CashFlowForexDifference, DoNotAllowNTFSTransfer" & _
                    " FROM M_CashFlow_SubCategory A WITH (NOLOCK) INNER JOIN M_CashFlow_MainCategory B WITH (NOLOCK) ON " & _
                    "     A.Fin_MainCategoryCode = B.Fin_MainCategoryCode " & _
                    "     INNER JOIN Trx_CashFlow_Main C WITH (NOLOCK) ON A.Fin_SubCategoryCode = C.Fin_SubCategoryCode" & _
                    " WHERE C.GroupCode='" & sSafeCompanyCode & "' AND A.GroupCode='" & sSafeCompanyCode & "' AND " & _
                    "      B.GroupCode='" & sSafeCompanyCode & "' AND C.Fin_CashFlowCode='" & sSafeFinCode & "'"


            Dim ds As DataSet = gf_ExecuteDataset(sSQLCmd)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Runs only when a header row exists, and before the lookups are set,
                            ' so the selections made below come after whatever it does to these
                            ' controls.
                            Call gf_IntializeForm(dgvSummary, cboPeriod, cboGroup, cboEntity, cboMainCat, dgvCashFlowMovement, dgvTransferInOut, dgvNonCashIncome, cboCashFlowHeader, lblPeriod, dgvMIAcqDisp)

                            cboPeriod.ReturnID(IsDBStrNull(.Rows(0)("Fin_Period_Code")), "Fin_Period_Code")
                            ' Both group and entity are looked up against the Fin_Entity_Main_Code
                            ' column, only with different source values.
                            cboGroup.ReturnID(IsDBStrNull(.Rows(0)("SubGroup_Code")), "Fin_Entity_Main_Code")
                            cboEntity.ReturnID(IsDBStrNull(.Rows(0)("Entity_Code")), "Fin_Entity_Main_Code")
                            cboMainCat.ReturnID(IsDBStrNull(.Rows(0)("Fin_MainCategoryCode")), "Fin_MainCategoryCode")
                            cboSubCat.ReturnID(IsDBStrNull(.Rows(0)("Fin_SubCategoryCode")), "Fin_SubCategoryCode")

                            ' Called after cboSubCat has its value, since it is handed the
                            ' subcategory lookup alongside the header and transaction lookups.
                            Call gf_TransHeader(cboCashFlowHeader, cboTransactionDesc, cboSubCat)

                            ' A NULL flag is treated as False. Any other value goes through CBool,
                            ' so a non-zero number means True.
                            If .Rows(0).Item("CashFlowForexEdit") Is DBNull.Value Then
                                bCashFlowForexEdit = False
                            Else
                                bCashFlowForexEdit = CBool(.Rows(0).Item("CashFlowForexEdit"))
                            End If

                            ' Both forex values are written straight to the caller's ByRef
                            ' variables. When no header row is found they keep whatever the caller
                            ' passed in.
                            dblCForexDifference = IsDBNumberNull(.Rows(0).Item("CashFlowForexDifference"))


                        End If
                    End With

                End If
            End With

            ' Movement lines join through the transaction header to its parent header, so each
            ' line carries both descriptions and both codes for the grid.
            sSQLCmd = "SELECT A.Fin_CashFlowCode, A.Fin_TransactionHeaderCode, Amount, Forex_Rate, Forex_Amount," & _
                      "        B.GroupCode, C.TransactionHeaderCode, C.Description, D.Fin_HeaderCode, D.HeaderCode," & _
                      " D.Description AS Header_Desc " & _
                      "FROM Trx_CashFlow_Details_Movement A WITH (NOLOCK) INNER JOIN Trx_CashFlow_Main B WITH (NOLOCK) ON " & _
                           "     A.Fin_CashFlowCode = B.Fin_CashFlowCode " & _
                           "     INNER JOIN M_CashFlow_TransactionHeader C WITH (NOLOCK) ON A.Fin_TransactionHeaderCode = C.Fin_TransactionHeaderCode " & _
                           "     INNER JOIN M_CashFlow_Header D WITH (NOLOCK) ON C.Fin_HeaderCode = D.Fin_HeaderCode " & _
                      "WHERE B.GroupCode='" & sSafeCompanyCode & "' AND B.Fin_CashFlowCode='" & sSafeFinCode & "'"

            ' The previous result set is released before the variable is reused. The same pattern
            ' repeats before each later query.
            ds.Dispose()

            ' This read uses gf_NewExecuteDataset, while the others use gf_ExecuteDataset.
            ds = gf_NewExecuteDataset(sSQLCmd)

            ' The grid is cleared even when the header query found nothing, so rows from a
            ' previously shown record don't linger.
            dgvCashFlowMovement.Rows.Clear()

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Adds all blank rows in one call, then fills them by index. Because
                            ' the grid was just cleared, index i of the grid lines up with data
                            ' row i.
                            dgvCashFlowMovement.Rows.Add(.Rows.Count)

                            For i As Integer = 0 To .Rows.Count - 1
                                With dgvCashFlowMovement.Rows(i)
                                    ' Visible cells show descriptions, while the Tag of each cell
                                    ' keeps the matching code. Cell 0 holds the header description
                                    ' with Fin_HeaderCode in its Tag, and cell 1 holds the
                                    ' transaction description with Fin_TransactionHeaderCode in
                                    ' its Tag.
                                    .Cells(0).Value = ds.Tables(0).Rows(i)("Header_Desc")
                                    .Cells(1).Value = ds.Tables(0).Rows(i)("Description")

                                    .Cells(0).Tag = ds.Tables(0).Rows(i)("Fin_HeaderCode")
                                    .Cells(1).Tag = ds.Tables(0).Rows(i)("Fin_TransactionHeaderCode")
                                    ' False converts to 0 digits after the decimal, so an amount
                                    ' of 1234.56 displays as a whole number, 1,235 under common
                                    ' regional settings.
                                    .Cells(2).Value = FormatNumber(ds.Tables(0).Rows(i)("Amount"), False)
                                End With
                            Next
                        End If
                    End With

                End If
            End With

            ' Transfer lines are account rows. Both the code cell and the description cell carry
            ' the same Fin_COA_Code in their Tag.
            sSQLCmd = "SELECT A.Fin_COA_Code, A.Fin_CashFlowCode, Amount, Forex_Rate, Forex_Amount," & _
                       " COA_Code, B.Description, C.GroupCode FROM Trx_CashFlow_Details_Transfer A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                            "     A.Fin_COA_Code = B.Fin_COA_Code " & _
                            "     INNER JOIN Trx_CashFlow_Main C WITH (NOLOCK) ON A.Fin_CashFlowCode = C.Fin_CashFlowCode" & _
                       " WHERE C.GroupCode='" & sSafeCompanyCode & "' AND C.Fin_CashFlowCode='" & sSafeFinCode & "'"

            ds.Dispose()

            ds = gf_ExecuteDataset(sSQLCmd)

            ' Cleared before filling for the same reason as the movement grid, then filled with
            ' the same add-then-index pattern.
            dgvTransferInOut.Rows.Clear()

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dgvTransferInOut.Rows.Add(.Rows.Count)

                            For i As Integer = 0 To .Rows.Count - 1
                                With dgvTransferInOut.Rows(i)
                                    .Cells(0).Value = ds.Tables(0).Rows(i)("COA_Code")
                                    .Cells(1).Value = ds.Tables(0).Rows(i)("Description")
                                    .Cells(0).Tag = ds.Tables(0).Rows(i)("Fin_COA_Code")
                                    .Cells(1).Tag = ds.Tables(0).Rows(i)("Fin_COA_Code")
                                    .Cells(2).Value = FormatNumber(ds.Tables(0).Rows(i)("Amount"), False)
                                End With
                            Next
                        End If
                    End With

                End If
            End With

            ' The non-cash income grid is filled from the IncomeExpenditure detail table, using
            ' the same column and Tag layout as the transfer grid.
            sSQLCmd = "SELECT A.Fin_CashFlowCode, A.Fin_COA_Code, Amount, Forex_Rate, Forex_Amount," & _
                      " COA_Code, B.Description, C.GroupCode FROM Trx_CashFlow_Details_IncomeExpenditure A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                           "     A.Fin_COA_Code = B.Fin_COA_Code " & _
                           "     INNER JOIN Trx_CashFlow_Main C WITH (NOLOCK) ON A.Fin_CashFlowCode = C.Fin_CashFlowCode" & _
                      " WHERE C.GroupCode='" & sSafeCompanyCode & "' AND C.Fin_CashFlowCode='" & sSafeFinCode & "'"


            ds.Dispose()

            ds = gf_ExecuteDataset(sSQLCmd)

            dgvNonCashIncome.Rows.Clear()

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dgvNonCashIncome.Rows.Add(.Rows.Count)

                            For i As Integer = 0 To .Rows.Count - 1
                                With dgvNonCashIncome.Rows(i)
                                    .Cells(0).Value = ds.Tables(0).Rows(i)("COA_Code")
                                    .Cells(1).Value = ds.Tables(0).Rows(i)("Description")
                                    .Cells(0).Tag = ds.Tables(0).Rows(i)("Fin_COA_Code")
                                    .Cells(1).Tag = ds.Tables(0).Rows(i)("Fin_COA_Code")
                                    .Cells(2).Value = FormatNumber(ds.Tables(0).Rows(i)("Amount"), False)
                                End With
                            Next

                        End If
                    End With

                End If
            End With

            ' This query filters on the record code alone, without a GroupCode condition.
            sSQLCmd = "SELECT A.Fin_CashFlow_Extra_Code, CashFlow_Extra_Code, Description, Amount" & _
                     " FROM Trx_CashFlow_Details_MIAcqDisp A INNER JOIN M_CashFlow_Extra B WITH (NOLOCK) ON " & _
                     "     A.Fin_CashFlow_Extra_Code = B.Fin_CashFlow_Extra_Code" & _
                     " WHERE Fin_CashFlowCode = '" & sSafeFinCode & "'"

            ds.Dispose()

            ds = gf_ExecuteDataset(sSQLCmd)

            dgvMIAcqDisp.Rows.Clear()

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dgvMIAcqDisp.Rows.Add(.Rows.Count)

                            For i As Integer = 0 To .Rows.Count - 1
                                ' Inside this block the With targets the data row, so every grid
                                ' reference is written out in full.
                                With .Rows(i)
                                    dgvMIAcqDisp.Rows(i).Cells(0).Value = .Item("CashFlow_Extra_Code")
                                    dgvMIAcqDisp.Rows(i).Cells(1).Value = .Item("Description")
                                    ' Both Tags hold Fin_CashFlow_Extra_Code. Cell 0 shows the
                                    ' readable CashFlow_Extra_Code and cell 1 its description.
                                    dgvMIAcqDisp.Rows(i).Cells(0).Tag = .Item("Fin_CashFlow_Extra_Code")
                                    dgvMIAcqDisp.Rows(i).Cells(1).Tag = .Item("Fin_CashFlow_Extra_Code")
                                    dgvMIAcqDisp.Rows(i).Cells(2).Value = FormatNumber(.Item("Amount"), False)
                                End With
                            Next
                        End If
                    End With
                End If
            End With

            ' Only the first increase/decrease row is used. It feeds the header and transaction
            ' lookups and the amount box rather than a grid.
            sSQLCmd = "SELECT A.Fin_CashFlowCode, A.Fin_TransactionHeaderCode, Amount, Forex_Rate, Forex_Amount, B.GroupCode," & _
                           "        C.TransactionHeaderCode, C.Description AS Trans_Desc, C.Fin_HeaderCode, D.Description, D.HeaderCode" & _
                           " FROM Trx_CashFlow_Details_IncreaseDecrease A WITH (NOLOCK) INNER JOIN Trx_CashFlow_Main B WITH (NOLOCK) ON " & _
                           "     A.Fin_CashFlowCode = B.Fin_CashFlowCode " & _
                           "     INNER JOIN M_CashFlow_TransactionHeader C WITH (NOLOCK) ON A.Fin_TransactionHeaderCode = C.Fin_TransactionHeaderCode " & _
                           "     INNER JOIN M_CashFlow_Header D WITH (NOLOCK) ON C.Fin_HeaderCode = D.Fin_HeaderCode " & _
                           "WHERE B.GroupCode='" & sSafeCompanyCode & "' AND B.Fin_CashFlowCode='" & sSafeFinCode & "'"

            ds.Dispose()

            ds = gf_ExecuteDataset(sSQLCmd)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' This overrides any header lookup value set earlier through
                            ' gf_TransHeader, using the first row's Fin_HeaderCode.
                            cboCashFlowHeader.ReturnID(IsDBStrNull(.Rows(0)("Fin_HeaderCode")), "Fin_HeaderCode")
                            cboTransactionDesc.ReturnID(IsDBStrNull(.Rows(0)("Fin_TransactionHeaderCode")), "Fin_TransactionHeaderCode")
                            txtAmount.Text = FormatNumber(.Rows(0)("Amount"), False)
                        Else
                            ' With no increase/decrease row, the transaction text is blanked and
                            ' the amount shows "0". If the query returns no table at all, these
                            ' controls keep their previous contents.
                            cboTransactionDesc.Text = ""
                            txtAmount.Text = "0"
                        End If
                    End With
                End If
            End With

            ' Placed after the subcategory, group and entity lookups are set, because it receives
            ' those lookups and sPeriod to fill the reconciliation boxes.
            Call gf_ReconcilationMovement(txtTBBegin, txtTBEndPeriod, txtJournalEntries, txtJournalEntriesEnd,
                                          txtPreAcqBegin, txtDisposal, txtTotalBegin, txtTotalEnd, txtDisposalBegin,
                                          txtEndPreAcq, sPeriod, cboSubCat, cboGroup, cboEntity)

            ' Placed after the grids are filled, because it receives the movement and non-cash
            ' income grids together with the group, period, entity and subcategory lookups.
            Call gf_DataImport_On_Forex(dgvCashFlowMovement, dgvNonCashIncome, cboGroup, cboPeriod, cboEntity,
                                        txtTBForex, txtCashFlowForex, txtForexTotal, cboSubCat, chkEditCFForexDifference,
                                        txtCashFlowSubGroupForex)

            ' Reached after every step, whether or not any query returned rows.
            Return True

        Catch ex As Exception
            ' The error is passed to the shared handler with True. The caller only sees False and
            ' gets no exception.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

#End Region


End Class
