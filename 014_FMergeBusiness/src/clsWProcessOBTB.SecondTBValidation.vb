' Checks the historical-rate rows entered in a trial balance grid against the equity movements
' that the Movement_Forex_ValidationTB stored procedure returns for the same group, entity and
' period, and marks any mismatched cell with error text. The single function first clears old cell
' errors. It then picks the period and type to send based on the import type, runs the procedure
' and passes its dataset back through dsForex. Next it compares per-account debit and credit
' totals with the grid and finishes with a pass that flags repeated rows. For a monthly import it
' also reads Trx_PreAcq_TBImport, which only changes which mismatch message is shown. The result
' is the number of errors found, and 0 means the grid passed.
Imports System.Data
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports System.Text
Imports DrateTix
Imports DrateTix.Common
Imports DrateTix.Common.clsFlowPage
Imports DrateTix.Common.clsDataGridView
Imports DrateTix.FMerge_DataGridView

Partial Public Class clsWProcessOBTB

    ''' <summary>
    ''' Returns an error count rather than a flag, and callers treat 0 as a pass. dsForex is set to
    ''' the procedure's result before any check runs, so the caller receives it even when the
    ''' function returns early, though not when the procedure call itself throws.
    ''' </summary>
    Public Function gf_TrialBalanceValidationSec(ByRef dgvTBForex As FMerge_DataGridViewEntry, ByRef sEntityCode As String, _
                                                 ByRef FinPeriodCode As Integer, ByRef chkImportPreAcq As System.Windows.Forms.CheckBox, _
                                                 Optional ByVal ImportType As String = "MonthlyTB", _
                                                 Optional ByVal bAcqDisposal As Boolean = False, _
                                                 Optional ByRef dsForex As DataSet = Nothing, _
                                                 Optional ByRef blnEquityPage As Boolean = False) As Integer
        Dim iError As Integer
        Dim dbTotalDebit As Double
        Dim dbTotalCredit As Double
        Dim dsEquity As DataSet
        Dim sSQLEquity As String
        Dim sPeriod As String
        Dim iLocation As Integer
        Dim bPreAcq As Boolean
        ' dDebit and dCredit start at 0 by default and first hold the sums over all procedure
        ' rows. They are then reused for the single row being checked inside the matching loop.
        Dim dDebit As Double
        Dim dCredit As Double
        Dim iCodeLocation As Integer
        Dim iEMCounter As Integer
        Dim iECounter As Integer
        Try
            iError = 0

            ' Lets pending window messages run so the form can update before the clearing and
            ' database work below.
            Application.DoEvents()

            ' Clears errors left by an earlier run in columns 2 to 5, which are all the columns
            ' this function writes to, so stale marks do not survive a passing check.
            With dgvTBForex
                For iECounter = 0 To .RowCount - 1
                    .Rows(iECounter).Cells(2).ErrorText = ""
                    .Rows(iECounter).Cells(3).ErrorText = ""
                    .Rows(iECounter).Cells(4).ErrorText = ""
                    .Rows(iECounter).Cells(5).ErrorText = ""
                Next
            End With

            Dim paraGroupCode As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim paraEntityCode As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim paraFromPeriod As New SqlParameter("@FinFromPeriod", SqlDbType.Int)
            Dim paraImportType As New SqlParameter("@sType", SqlDbType.NVarChar, 20)

            paraGroupCode.Value = gCompanyCode
            paraEntityCode.Value = sEntityCode
            ' DISPOSE and MonthlyTB both send FinPeriodCode, with types DISPOSE and MTB. Any other
            ' import type sends OpenTB with the period from gf_retrieveMaxPeriod, or Pre-Acq with
            ' FinPeriodCode when the pre-acquisition box is ticked.
            If ImportType = "DISPOSE" Then
                paraFromPeriod.Value = FinPeriodCode
                paraImportType.Value = "DISPOSE"
            ElseIf ImportType <> "DISPOSE" And ImportType <> "MonthlyTB" Then
                If chkImportPreAcq.Checked = False Then
                    sPeriod = clsExtended.gf_retrieveMaxPeriod(pf_getMinYear)
                    paraFromPeriod.Value = sPeriod
                    paraImportType.Value = "OpenTB"
                Else
                    paraFromPeriod.Value = FinPeriodCode
                    paraImportType.Value = "Pre-Acq"
                End If
            Else
                paraFromPeriod.Value = FinPeriodCode
                paraImportType.Value = "MTB"
            End If


            ' Table 0 of this result is read below for its Fin_COA_Code, Debit, Credit and
            ' Description columns. A missing table or column raises an exception and ends in the
            ' Catch.
            Dim dsForexValidation As DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(True, CommandType.StoredProcedure, _
                                                                                              "Movement_Forex_ValidationTB", _
                                                                                              paraGroupCode, paraEntityCode, paraFromPeriod, paraImportType)

            dsForex = dsForexValidation

            dsEquity = New System.Data.DataSet
            bPreAcq = False

            ' Only for a monthly import, looks for NewAcq pre-acquisition rows at the same period.
            ' Finding any sets bPreAcq, which only switches the mismatch message to
            ' ImportDiffTBAcq.
            If ImportType = "MonthlyTB" Then
                sSQLEquity = "SELECT * FROM Trx_PreAcq_TBImport WITH (NOLOCK) " & _
                             "WHERE GroupCode = @GroupCode AND " & _
                             "EntityCode = @EntityCode AND " & _
                             "      Fin_Period_Code = @PeriodCode AND PreAcqType = 'NewAcq'"

                Dim paraEqGroup As New SqlParameter("@GroupCode", SqlDbType.NVarChar, 50)
                Dim paraEqEntity As New SqlParameter("@EntityCode", SqlDbType.NVarChar, 50)
                Dim paraEqPeriod As New SqlParameter("@PeriodCode", SqlDbType.NVarChar, 50)
                paraEqGroup.Value = CStr(gCompanyCode)
                paraEqEntity.Value = sEntityCode
                ' Reuses the period already chosen for the procedure, converted to text because
                ' this query's parameters are NVarChar.
                paraEqPeriod.Value = CStr(paraFromPeriod.Value)

                dsEquity = clsConnection.gf_ExecuteStoredProcedureDataSet(True, CommandType.Text, sSQLEquity, _
                                                                          paraEqGroup, paraEqEntity, paraEqPeriod)

                ' An empty result or a result with no table leaves bPreAcq False, so the standard
                ' message is used.
                If dsEquity.Tables.Count > 0 Then
                    With dsEquity.Tables(0)
                        If .Rows.Count > 0 Then
                            bPreAcq = True
                        End If
                    End With
                End If
            End If

            ' Totals every Debit and Credit in the result, without rounding, to decide whether the
            ' procedure reports anything to validate. Values pass through IsDBNumberNull before
            ' being added.
            With dsForexValidation.Tables(0)
                If .Rows.Count > 0 Then
                    For iECounter = 0 To .Rows.Count - 1
                        dCredit = dCredit + clsExtended.IsDBNumberNull(.Rows(iECounter)("Credit"))
                        dDebit = dDebit + clsExtended.IsDBNumberNull(.Rows(iECounter)("Debit"))
                    Next
                End If
            End With

            ' Holds the grid row count only for the two-row test below. The variable is later
            ' reused as a loop index.
            iEMCounter = dgvTBForex.RowCount

            ' When the procedure reports any amount, an empty grid, or a disposal shown on the
            ' equity page, ends the check at once and returns 1.
            If dDebit <> 0 Or dCredit <> 0 Then
                If dgvTBForex.Rows.Count = 0 Then
                    iError = iError + 1
                    Return iError
                ElseIf ImportType = "DISPOSE" Then
                    If blnEquityPage = True Then
                        iError = iError + 1
                        Return iError
                    End If
                End If
                ' Per-account matching needs at least two grid rows and a tag on row 0. Otherwise
                ' the single error is the missing-rate message placed on row 0.
                If iEMCounter > 1 And dgvTBForex.Rows(0).Cells(1).Tag <> Nothing Then
                    With dsForexValidation.Tables(0)
                        If .Rows.Count > 0 Then
                            For iECounter = 0 To .Rows.Count - 1
                                iLocation = 0
                                iCodeLocation = 0
                                dbTotalDebit = 0
                                dbTotalCredit = 0
                                ' Each procedure row's amounts are rounded to 2 places, so
                                ' differences below a cent in the stored figures are ignored.
                                dDebit = clsExtended.IsDBNumberNull(.Rows(iECounter)("Debit"))
                                dDebit = Math.Round(dDebit, 2)
                                dCredit = clsExtended.IsDBNumberNull(.Rows(iECounter)("Credit"))
                                dCredit = Math.Round(dCredit, 2)
                                If dgvTBForex.Rows.Count > 0 Then
                                    ' Sums columns 3 and 4 over every grid row whose column-1 tag
                                    ' equals this row's Fin_COA_Code, so one account may be split
                                    ' across several grid lines. iCodeLocation ends on the last
                                    ' matching row, which is where any error for the account is
                                    ' shown.
                                    For iEMCounter = 0 To dgvTBForex.RowCount - 1
                                        If dgvTBForex.Rows(iEMCounter).Cells(1).Tag <> Nothing Then
                                            If dsForexValidation.Tables(0).Rows(iECounter)("Fin_COA_Code") = dgvTBForex.Rows(iEMCounter).Cells(1).Tag Then
                                                iLocation = 1
                                                dbTotalDebit = dbTotalDebit + clsExtended.IsDBNumberNull(dgvTBForex.Rows(iEMCounter).Cells(3).Value)
                                                dbTotalCredit = dbTotalCredit + clsExtended.IsDBNumberNull(dgvTBForex.Rows(iEMCounter).Cells(4).Value)
                                                iCodeLocation = iEMCounter
                                            End If
                                        End If
                                    Next
                                    ' When the grid holds both a debit and a credit for the
                                    ' account, only the net amounts must agree. Example: a grid
                                    ' debit of 1000 and credit of 200, against procedure figures
                                    ' of 900 and 100, gives a net of 800 on both sides, so no
                                    ' error is raised.
                                    If dbTotalDebit <> 0 And dbTotalCredit <> 0 Then
                                        If Math.Round((dDebit - dCredit), 2) <> Math.Round((dbTotalDebit - dbTotalCredit), 2) Then
                                            Dim sDebitError As String = ""
                                            If ImportType = "MonthlyTB" And bPreAcq = True Then
                                                sDebitError = clsError.resourcesError.GetString("ImportDiffTBAcq")
                                            Else
                                                sDebitError = clsError.resourcesError.GetString("ImportDebitDiffSetupDebit")
                                            End If
                                            ' Errors go to the last grid row when no row matched,
                                            ' and otherwise to the last matching row. The case
                                            ' iCodeLocation = 0 with iLocation = 1 is a match on
                                            ' row 0, so both inner branches mark the same row.
                                            If iCodeLocation = 0 Then
                                                If iLocation = 0 Then
                                                    dgvTBForex.Rows(dgvTBForex.RowCount - 1).Cells(3).ErrorText = sDebitError
                                                    dgvTBForex.Rows(dgvTBForex.RowCount - 1).Cells(4).ErrorText = sDebitError
                                                    iError = iError + 1
                                                Else
                                                    dgvTBForex.Rows(iCodeLocation).Cells(3).ErrorText = sDebitError
                                                    dgvTBForex.Rows(iCodeLocation).Cells(4).ErrorText = sDebitError
                                                    iError = iError + 1
                                                End If
                                            Else
                                                dgvTBForex.Rows(iCodeLocation).Cells(3).ErrorText = sDebitError
                                                dgvTBForex.Rows(iCodeLocation).Cells(4).ErrorText = sDebitError
                                                iError = iError + 1
                                            End If
                                        End If
                                    Else
                                        ' Otherwise debit and credit are checked separately.
                                        ' Example: a procedure debit of 500 and credit of 0,
                                        ' against a grid debit of 600 and credit of 0, flags
                                        ' column 3 only and adds 1. When no row matched, both grid
                                        ' totals are 0, so any nonzero procedure amount is flagged
                                        ' here on the last row.
                                        If Math.Round(dDebit, 2) <> Math.Round(dbTotalDebit, 2) Then
                                            Dim sDebitError As String = ""
                                            If ImportType = "MonthlyTB" And bPreAcq = True Then
                                                sDebitError = clsError.resourcesError.GetString("ImportDiffTBAcq")
                                            Else
                                                sDebitError = clsError.resourcesError.GetString("ImportDebitDiffSetupDebit")
                                            End If
                                            If iCodeLocation = 0 Then
                                                If iLocation = 0 Then
                                                    dgvTBForex.Rows(dgvTBForex.RowCount - 1).Cells(3).ErrorText = sDebitError
                                                    iError = iError + 1
                                                Else
                                                    dgvTBForex.Rows(iCodeLocation).Cells(3).ErrorText = sDebitError
                                                    iError = iError + 1
                                                End If
                                            Else
                                                dgvTBForex.Rows(iCodeLocation).Cells(3).ErrorText = sDebitError
                                                iError = iError + 1
                                            End If
                                        End If
                                        ' Same test for the credit side, which writes only to
                                        ' column 4.
                                        If Math.Round(dCredit, 2) <> Math.Round(dbTotalCredit, 2) Then
                                            Dim sDebitError As String = ""
                                            If ImportType = "MonthlyTB" And bPreAcq = True Then
                                                sDebitError = clsError.resourcesError.GetString("ImportDiffTBAcq")
                                            Else
                                                sDebitError = clsError.resourcesError.GetString("ImportDebitDiffSetupDebit")
                                            End If
                                            If iCodeLocation = 0 Then
                                                If iLocation = 0 Then
                                                    dgvTBForex.Rows(dgvTBForex.RowCount - 1).Cells(4).ErrorText = sDebitError
                                                    iError = iError + 1
                                                Else
                                                    dgvTBForex.Rows(iCodeLocation).Cells(4).ErrorText = sDebitError
                                                    iError = iError + 1
                                                End If
                                            Else
                                                dgvTBForex.Rows(iCodeLocation).Cells(4).ErrorText = sDebitError
                                                iError = iError + 1
                                            End If
                                        End If
                                    End If
                                    ' An unmatched account with amounts also gets a request for
                                    ' its rate, built from the procedure's Description, in column
                                    ' 2 of the last row. With the checks above, such an account
                                    ' adds 2 or 3 errors. Several unmatched accounts overwrite the
                                    ' same cell text, but each one still adds to the count.
                                    If iLocation = 0 Then
                                        If dDebit <> 0 Or dCredit <> 0 Then
                                            dgvTBForex.Rows(dgvTBForex.RowCount - 1).Cells(2).ErrorText = "Please Enter " & dsForexValidation.Tables(0).Rows(iECounter)("Description") & " Rate."
                                            iError = iError + 1
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End With
                Else
                    ' Reached when the grid has fewer than two rows or row 0 has no tag, even
                    ' though the procedure reported amounts.
                    dgvTBForex.Rows(0).Cells(2).ErrorText = "Please Enter Share Capital and Reserves Historical Rate."
                    iError = iError + 1
                End If
            Else
                ' With no amounts from the procedure, a disposal on the equity page still returns
                ' 1. A tagged row 0 is marked with the message below and counted as one error.
                If ImportType = "DISPOSE" Then
                    If blnEquityPage = True Then
                        iError = iError + 1
                        Return iError
                    End If
                End If
                If dgvTBForex.Rows.Count > 0 Then
                    If dgvTBForex.Rows(0).Cells(1).Tag <> Nothing Then
                        dgvTBForex.Rows(0).Cells(2).ErrorText = "No Share Capital and Reserves Historical Rate."
                        iError = iError + 1
                    End If
                End If
            End If

            ' Compares each tagged row with every later row, scanning from the bottom up. When the
            ' tag and the values in columns 3, 4 and 5 all agree, the later row's three cells get
            ' InvalidDuplicateCode and the count grows by 3. The first occurrence stays unmarked,
            ' and a row that matches several earlier rows is counted again for each one. Example:
            ' three identical rows give the pairs (0,2), (0,1) and (1,2), for 9 errors.
            With dgvTBForex
                If .Rows.Count > 0 Then
                    For iEMCounter = 0 To .Rows.Count - 1
                        If clsExtended.IsDBNumberNothing(.Rows(iEMCounter).Cells(1).Tag) <> Nothing Then
                            If iEMCounter + 1 <= .Rows.Count - 1 Then
                                For iECounter = .Rows.Count - 1 To iEMCounter + 1 Step -1
                                    If clsExtended.IsDBNumberNothing(.Rows(iECounter).Cells(1).Tag) <> Nothing Then
                                        If .Rows(iEMCounter).Cells(1).Tag = .Rows(iECounter).Cells(1).Tag Then
                                            ' Amounts are compared after IsDBNumberNull, so two
                                            ' cells that it maps to the same number count as
                                            ' equal.
                                            If clsExtended.IsDBNumberNull(.Rows(iEMCounter).Cells(3).Value) = clsExtended.IsDBNumberNull(.Rows(iECounter).Cells(3).Value) Then
                                                If clsExtended.IsDBNumberNull(.Rows(iEMCounter).Cells(4).Value) = clsExtended.IsDBNumberNull(.Rows(iECounter).Cells(4).Value) Then
                                                    If clsExtended.IsDBNumberNull(.Rows(iEMCounter).Cells(5).Value) = clsExtended.IsDBNumberNull(.Rows(iECounter).Cells(5).Value) Then

                                                        .Rows(iECounter).Cells(3).ErrorText = clsError.resourcesError.GetString("InvalidDuplicateCode")
                                                        iError = iError + 1
                                                        .Rows(iECounter).Cells(4).ErrorText = clsError.resourcesError.GetString("InvalidDuplicateCode")
                                                        iError = iError + 1
                                                        .Rows(iECounter).Cells(5).ErrorText = clsError.resourcesError.GetString("InvalidDuplicateCode")
                                                        iError = iError + 1

                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If

            End With

        Catch ex As Exception
            ' After an exception one more error is added to the count reached so far, so a
            ' failure is never returned as 0, the value that means a pass with no errors.
            Call gclsError.gf_ErrorHandler(ex, True)
            iError = iError + 1
        End Try
        ' A positive result is a sum of individual cell errors, not a count of rows, so one
        ' duplicate row alone already adds 3.
        Return iError

    End Function

End Class
