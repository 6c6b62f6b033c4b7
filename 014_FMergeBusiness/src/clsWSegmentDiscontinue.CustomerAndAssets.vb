' Loads the first table of an imported Excel dataset into the discontinued-segment tables, making
' one stored-procedure call per qualifying row: customer rows pass code 2 to the helpers and asset
' rows pass code 3. Both methods take the same path. They skip row 0 and rows whose first column
' is empty, then drop rows that gf_CheckImportUnClassifiedUnallocated flags in either mode. For
' each remaining row they resolve the segment and country codes, read the debit and credit, and
' multiply both by the rate from gf_DiffRate. With chkMultiple checked, each forex grid row that
' has a period code repeats the whole pass, using its own period and its own debit/credit column
' pair. Otherwise a single pass uses the cboPeriod selection and forex row 0. dtblSegment and the
' three ByRef strings are only handed on to gf_RetrieveFinSegmentCode.
Imports System.Data.SqlClient
Imports System.Windows.Forms

Partial Public Class clsWSegmentDiscontinue
    Inherits clsWProcessTB

    ''' <summary>
    ''' Returns True unless an exception is raised. Rows skipped by the checks do not change the
    ''' result. A dataset with no tables or rows inserts nothing and still returns True, as does an
    ''' empty forex grid when chkMultiple is checked.
    ''' </summary>
    Public Function gf_ImportDiscontinueSegment_Customer(ByRef chkMultiple As CheckBox, ByRef lExcelDataset As DataSet, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                         ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef txtCurRate As DrateTix.FMerge_NumberBox, ByRef txtPLCurRate As DrateTix.FMerge_NumberBox, ByRef dgvForex As DrateTix.FMerge_DataGridViewEntry, _
                                                         ByRef dtblSegment As DataTable, ByRef sDescription As String, ByRef sImportMethod As String, ByRef sImportPeriodCode As String) As Boolean
        Try
            ' Set before any work, so every normal exit reports success; only the Catch below
            ' turns it False.
            gf_ImportDiscontinueSegment_Customer = True

            Dim sSQL As String = "Finproc_Trx_COA_SegmentDiscontinue_CustomerInsert"
            ' The seven parameter objects are built once and reused for every call. Each
            ' qualifying row overwrites all seven values before the procedure runs, so no value
            ' carries over from an earlier row.
            Dim celFinSegmentCode As New SqlParameter("@Fin_SegmentCode", SqlDbType.Int)
            Dim celCountryCode As New SqlParameter("@Fin_CountryCode", SqlDbType.Int)
            Dim celImportDebit As New SqlParameter("@ImportDebit", SqlDbType.Float)
            Dim celImportCredit As New SqlParameter("@ImportCredit", SqlDbType.Float)
            Dim celGroupFinalRate As New SqlParameter("@Forex_ImportRate", SqlDbType.Float)
            Dim celGroupFinalDebit As New SqlParameter("@Forex_ImportDebit", SqlDbType.Float)
            Dim celGroupFinalCredit As New SqlParameter("@Forex_ImportCredit", SqlDbType.Float)

            ' Column 0 feeds the segment lookup and column 2 the country lookup. Debit and credit
            ' start at columns 3 and 4 for the first period.
            Dim intImportDebitIdentify As Int32 = 3 'For hard coding column
            Dim intImportCreditIdentify As Int32 = 4 'For hard coding column

            If chkMultiple.Checked = True Then
                If dgvForex.Rows.Count > 0 Then
                    ' Each forex grid row stands for one period, and the whole sheet is read again
                    ' for every such row. So a sheet with 10 data rows and three periods can
                    ' produce up to 30 inserts.
                    For intForexRow As Int32 = 0 To dgvForex.Rows.Count - 1
                        ' Grid rows whose period code is empty or zero are skipped, but the column
                        ' shift after this block still runs. This keeps each column pair tied to
                        ' its grid row position.
                        If clsExtended.IsDBNumberNothing(dgvForex.Rows(intForexRow).Cells("Fin_Period_Code").Value) <> 0 Then
                            Dim iPeriodCode As String = dgvForex.Rows(intForexRow).Cells("Fin_Period_Code").Value
                            With lExcelDataset
                                If .Tables.Count > 0 Then
                                    With .Tables(0)
                                        If .Rows.Count > 0 Then
                                            ' Starts at 1, so row 0 of the sheet is never
                                            ' imported, and a sheet with only one row inserts
                                            ' nothing.
                                            For intRowCount As Int32 = 1 To .Rows.Count - 1
                                                If clsExtended.IsDBStrNull(.Rows(intRowCount).Item(0).ToString) <> "" Then
                                                    ' A row goes on only when both checks, first with
                                                    ' True and then with False, return False; a True
                                                    ' from either leaves the row out.
                                                    If gf_CheckImportUnClassifiedUnallocated(True, .Rows(intRowCount).Item(0), cboEntity, 2) = False Then
                                                        If gf_CheckImportUnClassifiedUnallocated(False, .Rows(intRowCount).Item(0), cboEntity, 2) = False Then
                                                            ' The period passed here is the one from the current
                                                            ' grid row, not the cboPeriod selection.
                                                            celFinSegmentCode.Value = gf_RetrieveFinSegmentCode(.Rows(intRowCount).Item(0), cboEntity, iPeriodCode, 2, dtblSegment, sDescription, sImportMethod, sImportPeriodCode)
                                                            celCountryCode.Value = gf_RetrieveSegmentCode(.Rows(intRowCount).Item(2), 2)
                                                            celImportDebit.Value = clsExtended.IsDBNumberNull(.Rows(intRowCount).Item(intImportDebitIdentify))
                                                            celImportCredit.Value = clsExtended.IsDBNumberNull(.Rows(intRowCount).Item(intImportCreditIdentify))
                                                            ' gf_DiffRate receives the index of the current
                                                            ' forex row, so each period can apply its own rate.
                                                            celGroupFinalRate.Value = gf_DiffRate(.Rows(intRowCount).Item(0), cboEntity, chkMultiple, txtCurRate, txtPLCurRate, dgvForex, intForexRow)
                                                            ' Converted amounts are rate times imported amount:
                                                            ' a rate of 1.25 and a debit of 400 give 500, and a
                                                            ' credit of 0 gives 0.
                                                            celGroupFinalDebit.Value = celGroupFinalRate.Value * celImportDebit.Value
                                                            celGroupFinalCredit.Value = celGroupFinalRate.Value * celImportCredit.Value
                                                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, celFinSegmentCode, celCountryCode, _
                                                                                      celImportDebit, celImportCredit, celGroupFinalRate, celGroupFinalDebit, celGroupFinalCredit)
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End With
                                End If
                            End With
                        End If
                        ' Moves to the next debit/credit pair. Grid row 0 reads columns 3 and 4,
                        ' row 1 reads 5 and 6, and row 2 reads 7 and 8.
                        intImportDebitIdentify += 2
                        intImportCreditIdentify += 2
                    Next
                End If

            Else
                With lExcelDataset
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' Single-period mode keeps the same row rules as the loop above
                                ' but always reads columns 3 and 4.
                                For intRowCount As Int32 = 1 To .Rows.Count - 1
                                    If clsExtended.IsDBStrNull(.Rows(intRowCount).Item(0).ToString) <> "" Then
                                        If gf_CheckImportUnClassifiedUnallocated(True, .Rows(intRowCount).Item(0), cboEntity, 2) = False Then
                                            If gf_CheckImportUnClassifiedUnallocated(False, .Rows(intRowCount).Item(0), cboEntity, 2) = False Then
                                                ' The period comes from the cboPeriod selection
                                                ' instead of the forex grid.
                                                celFinSegmentCode.Value = gf_RetrieveFinSegmentCode(.Rows(intRowCount).Item(0), cboEntity, cboPeriod.Text("Fin_Period_Code"), 2, dtblSegment, sDescription, sImportMethod, sImportPeriodCode)
                                                celCountryCode.Value = gf_RetrieveSegmentCode(.Rows(intRowCount).Item(2), 2)
                                                celImportDebit.Value = clsExtended.IsDBNumberNull(.Rows(intRowCount).Item(intImportDebitIdentify))
                                                celImportCredit.Value = clsExtended.IsDBNumberNull(.Rows(intRowCount).Item(intImportCreditIdentify))
                                                ' Forex row index 0 is passed because no grid row is
                                                ' being walked in this branch.
                                                celGroupFinalRate.Value = gf_DiffRate(.Rows(intRowCount).Item(0), cboEntity, chkMultiple, txtCurRate, txtPLCurRate, dgvForex, 0)
                                                celGroupFinalDebit.Value = celGroupFinalRate.Value * celImportDebit.Value
                                                celGroupFinalCredit.Value = celGroupFinalRate.Value * celImportCredit.Value
                                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, celFinSegmentCode, celCountryCode, _
                                                                          celImportDebit, celImportCredit, celGroupFinalRate, celGroupFinalDebit, celGroupFinalCredit)
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End With
                    End If
                End With
            End If
        Catch ex As Exception
            ' Any exception, whether from reading a cell, a lookup or the database call, stops the
            ' import at that row. The handler is given the InvalidFile key and the method returns
            ' False.
            Call pclsError.gf_ErrorHandler("InvalidFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            gf_ImportDiscontinueSegment_Customer = False
        End Try
    End Function

    ''' <summary>
    ''' Same flow as the customer import, but it posts to the assets procedure and passes 3 instead
    ''' of 2 to the checks and the lookups.
    ''' </summary>
    Public Function gf_ImportDiscontinueSegment_Assets(ByRef chkMultiple As CheckBox, ByRef lExcelDataset As DataSet, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                         ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef txtCurRate As DrateTix.FMerge_NumberBox, ByRef txtPLCurRate As DrateTix.FMerge_NumberBox, ByRef dgvForex As DrateTix.FMerge_DataGridViewEntry, _
                                                         ByRef dtblSegment As DataTable, ByRef sDescription As String, ByRef sImportMethod As String, ByRef sImportPeriodCode As String) As Boolean
        Try
            gf_ImportDiscontinueSegment_Assets = True

            ' Only this procedure name and the code 3 differ from the customer import, so a change
            ' to one flow usually has to be repeated in the other.
            Dim sSQL As String = "Finproc_Trx_COA_SegmentDiscontinue_AssetsInsert"
            Dim celFinSegmentCode As New SqlParameter("@Fin_SegmentCode", SqlDbType.Int)
            Dim celCountryCode As New SqlParameter("@Fin_CountryCode", SqlDbType.Int)
            Dim celImportDebit As New SqlParameter("@ImportDebit", SqlDbType.Float)
            Dim celImportCredit As New SqlParameter("@ImportCredit", SqlDbType.Float)
            Dim celGroupFinalRate As New SqlParameter("@Forex_ImportRate", SqlDbType.Float)
            Dim celGroupFinalDebit As New SqlParameter("@Forex_ImportDebit", SqlDbType.Float)
            Dim celGroupFinalCredit As New SqlParameter("@Forex_ImportCredit", SqlDbType.Float)

            ' Same layout as the customer sheet: columns 3 and 4 hold the first period, and each
            ' forex grid row shifts the pair by 2.
            Dim intImportDebitIdentify As Int32 = 3 'For hard coding column
            Dim intImportCreditIdentify As Int32 = 4 'For hard coding column

            If chkMultiple.Checked = True Then
                If dgvForex.Rows.Count > 0 Then
                    For intForexRow As Int32 = 0 To dgvForex.Rows.Count - 1
                        ' As in the customer import, a grid row without a period code adds no
                        ' inserts but still consumes its column pair.
                        If clsExtended.IsDBNumberNothing(dgvForex.Rows(intForexRow).Cells("Fin_Period_Code").Value) <> 0 Then
                            Dim iPeriodCode As String = dgvForex.Rows(intForexRow).Cells("Fin_Period_Code").Value
                            With lExcelDataset
                                If .Tables.Count > 0 Then
                                    With .Tables(0)
                                        If .Rows.Count > 0 Then
                                            ' Row 0 is never imported here either.
                                            For intRowCount As Int32 = 1 To .Rows.Count - 1
                                                If clsExtended.IsDBStrNull(.Rows(intRowCount).Item(0).ToString) <> "" Then
                                                    ' Both checks must return False for the asset row to
                                                    ' be inserted.
                                                    If gf_CheckImportUnClassifiedUnallocated(True, .Rows(intRowCount).Item(0), cboEntity, 3) = False Then
                                                        If gf_CheckImportUnClassifiedUnallocated(False, .Rows(intRowCount).Item(0), cboEntity, 3) = False Then
                                                            celFinSegmentCode.Value = gf_RetrieveFinSegmentCode(.Rows(intRowCount).Item(0), cboEntity, iPeriodCode, 3, dtblSegment, sDescription, sImportMethod, sImportPeriodCode)
                                                            celCountryCode.Value = gf_RetrieveSegmentCode(.Rows(intRowCount).Item(2), 3)
                                                            celImportDebit.Value = clsExtended.IsDBNumberNull(.Rows(intRowCount).Item(intImportDebitIdentify))
                                                            celImportCredit.Value = clsExtended.IsDBNumberNull(.Rows(intRowCount).Item(intImportCreditIdentify))
                                                            ' The rate is looked up per period through the
                                                            ' current forex row index.
                                                            celGroupFinalRate.Value = gf_DiffRate(.Rows(intRowCount).Item(0), cboEntity, chkMultiple, txtCurRate, txtPLCurRate, dgvForex, intForexRow)
                                                            ' The debit and credit are scaled by the same rate,
                                                            ' e.g. a rate of 0.8 turns a credit of 250 into 200.
                                                            celGroupFinalDebit.Value = celGroupFinalRate.Value * celImportDebit.Value
                                                            celGroupFinalCredit.Value = celGroupFinalRate.Value * celImportCredit.Value
                                                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, celFinSegmentCode, celCountryCode, _
                                                                                      celImportDebit, celImportCredit, celGroupFinalRate, celGroupFinalDebit, celGroupFinalCredit)
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End With
                                End If
                            End With
                        End If
                        ' Advances past this period's two columns whether or not the grid row was
                        ' used.
                        intImportDebitIdentify += 2
                        intImportCreditIdentify += 2
                    Next
                End If

            Else
                With lExcelDataset
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' Single-period assets pass, reading only columns 3 and 4.
                                For intRowCount As Int32 = 1 To .Rows.Count - 1
                                    If clsExtended.IsDBStrNull(.Rows(intRowCount).Item(0).ToString) <> "" Then
                                        If gf_CheckImportUnClassifiedUnallocated(True, .Rows(intRowCount).Item(0), cboEntity, 3) = False Then
                                            If gf_CheckImportUnClassifiedUnallocated(False, .Rows(intRowCount).Item(0), cboEntity, 3) = False Then
                                                ' The period code is read from the cboPeriod
                                                ' selection.
                                                celFinSegmentCode.Value = gf_RetrieveFinSegmentCode(.Rows(intRowCount).Item(0), cboEntity, cboPeriod.Text("Fin_Period_Code"), 3, dtblSegment, sDescription, sImportMethod, sImportPeriodCode)
                                                celCountryCode.Value = gf_RetrieveSegmentCode(.Rows(intRowCount).Item(2), 3)
                                                celImportDebit.Value = clsExtended.IsDBNumberNull(.Rows(intRowCount).Item(intImportDebitIdentify))
                                                celImportCredit.Value = clsExtended.IsDBNumberNull(.Rows(intRowCount).Item(intImportCreditIdentify))
                                                ' Forex row 0 is used for the rate, as in the
                                                ' customer import.
                                                celGroupFinalRate.Value = gf_DiffRate(.Rows(intRowCount).Item(0), cboEntity, chkMultiple, txtCurRate, txtPLCurRate, dgvForex, 0)
                                                celGroupFinalDebit.Value = celGroupFinalRate.Value * celImportDebit.Value
                                                celGroupFinalCredit.Value = celGroupFinalRate.Value * celImportCredit.Value
                                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, celFinSegmentCode, celCountryCode, _
                                                                          celImportDebit, celImportCredit, celGroupFinalRate, celGroupFinalDebit, celGroupFinalCredit)
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End With
                    End If
                End With
            End If
        Catch ex As Exception
            ' Reports the failure and returns False.
            Call pclsError.gf_ErrorHandler("InvalidFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            gf_ImportDiscontinueSegment_Assets = False
        End Try
    End Function

End Class
