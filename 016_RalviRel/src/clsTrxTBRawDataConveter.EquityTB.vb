' Validates a grid of equity historical rates against the equity trial-balance rows a stored
' procedure returns for an import, and runs the stored procedures that save and update that
' import. gf_TBRawData_EquityTB fetches the equity rows, returns them through dsForex, and
' compares each chart-of-account code's debit and credit with the grid's entered amounts. It marks
' mismatches on the grid cells' ErrorText and returns how many it marked.
' gf_SaveTBRawData_EquityTB then writes each coded grid row back against the same import code. The
' other helpers each wrap one stored procedure, and all use clsConnection and the shared
' clsData.GroupId.
Imports FMergeBusiness
Imports DrateTix
Imports RalviRel
Imports System.Windows.Forms
Imports System.Data.Sql
Imports System.Data.SqlClient


Partial Public Class clsTrxTBRawDataConveter
    Inherits clsData

    'for opening, except closing and direct consolidation
    Public Function gf_TBRawData_EquityTB(ByRef sEntityCode As String, ByRef FinPeriodCode As Integer, _
                    ByRef sFin_TBRawData_Import_Code As String, ByRef dgvTBForex As FMerge_DataGridViewEntry, _
                    ByRef blnValidatedEquity As Boolean, ByRef blnWithSQLTrans As Boolean, _
                    ByRef sTBType As String, Optional ByRef dsForex As DataSet = Nothing) As Integer

        Dim sSQL As String
        Dim dsEquityTBForex As DataSet
        Dim prmFinGroup As SqlParameter
        Dim prmFinEntity As SqlParameter
        Dim prmFinFromPeriod As SqlParameter
        Dim prmFin_EquityTBRawData_Import_Code As SqlParameter
        Dim prmTBType As SqlParameter
        Dim dblAcqDebit As Double
        Dim dblAcqCredit As Double
        Dim iFound As Integer
        Dim iRowFound As Integer
        Dim dblImportDebitPostAcq As Double
        Dim dblImportCreditPostAcq As Double
        Dim dblRowCountTB As Integer
        Dim i As Integer
        Dim j As Integer
        Dim sErrMsg_ShareCapital As String
        Dim sErrMsg_OthersEquity As String
        Dim sErrMsg_PreAcqReserve As String
        Dim iError As Integer

        Try

            ' The return value is the number of cell errors marked, so 0 means the grid passed. A
            ' single mismatching row can add up to three to the count.
            iError = 0
            dsEquityTBForex = New DataSet
            sSQL = "Movement_TBRawData_EquityTB"

            'Clear the error highlighting
            With dgvTBForex
                ' Clears the marks from any earlier run on every row first, so rerunning the check
                ' after the user edits the grid leaves no stale errors behind. Cells 2 to 5 are
                ' the only cells this method ever marks.
                For i = 0 To dgvTBForex.RowCount - 1
                    .Rows(i).Cells(2).ErrorText = ""
                    .Rows(i).Cells(3).ErrorText = ""
                    .Rows(i).Cells(4).ErrorText = ""
                    .Rows(i).Cells(5).ErrorText = ""
                Next
            End With

            ' The entity and import codes arrive as strings but are bound to Int parameters, so
            ' they must hold numeric text for the call to succeed.
            prmFinGroup = New SqlParameter("@FinGroup", SqlDbType.Int)
            prmFinEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            prmFinFromPeriod = New SqlParameter("@FinFromPeriod", SqlDbType.Int)
            prmFin_EquityTBRawData_Import_Code = New SqlParameter("@Fin_TBRawData_Import_Code", SqlDbType.Int)

            prmTBType = New SqlParameter("@TBType", SqlDbType.NVarChar, 20)

            prmFinGroup.Value = clsData.GroupId
            prmFinEntity.Value = sEntityCode
            prmFinFromPeriod.Value = FinPeriodCode

            prmFin_EquityTBRawData_Import_Code.Value = sFin_TBRawData_Import_Code
            prmTBType.Value = sTBType

            ' Both branches run the same procedure with the same parameters. The leading True is
            ' the only difference, and it is passed only when the caller asked for the call to run
            ' with a SQL transaction.
            If blnWithSQLTrans = True Then

                dsEquityTBForex = clsConnection.gf_ExecuteStoredProcedureDataSet(True, CommandType.StoredProcedure, _
                                                                         sSQL, prmFinGroup, _
                                                                         prmFinEntity, prmFinFromPeriod, _
                                                                         prmFin_EquityTBRawData_Import_Code, prmTBType)
            Else
                dsEquityTBForex = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                                            sSQL, prmFinGroup, prmFinEntity, _
                                                                            prmFinFromPeriod, prmFin_EquityTBRawData_Import_Code, _
                                                                            prmTBType)
            End If

            ' Handed back to the caller through the ByRef parameter even when blnValidatedEquity
            ' is False. In that case the method returns 0 right after the grid is cleared.
            dsForex = dsEquityTBForex
            Dim dsEquityExist As New DataSet
            Dim blnEquityExist As Boolean = False

            If blnValidatedEquity = True Then
                ' Only TB-type imports look for an existing 'NewAcq' pre-acquisition import. A
                ' match only changes which message text is shown; it does not change which cells
                ' get marked.
                If sTBType = "TB" Then

                    ' Single quotes in the entity code are doubled so they stay inside the SQL
                    ' literal. NOLOCK reads the table without taking shared locks.
                    Dim sSQLCheckExist As String = "SELECT * FROM Trx_PreAcq_TBImport WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND " _
                        & "EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND " _
                        & "      Fin_Period_Code = '" & prmFinFromPeriod.Value & "' AND PreAcqType = 'NewAcq'"

                    dsEquityExist = clsConnection.gf_ExecuteDataset(sSQLCheckExist)

                    With dsEquityExist
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    blnEquityExist = True
                                End If
                            End With
                        End If
                    End With

                End If


                ' First pass: the debit and credit totals of all equity rows decide which rule
                ' applies below. The same two variables are then reused to hold single-row values
                ' in the second pass.
                With dsEquityTBForex.Tables(0)
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            'Calculate the debit and credit
                            dblImportDebitPostAcq = dblImportDebitPostAcq + clsExtended.IsDBNumberNull(.Rows(i).Item("Debit"))
                            dblImportCreditPostAcq = dblImportCreditPostAcq + clsExtended.IsDBNumberNull(.Rows(i).Item("Credit"))
                        Next
                    End If
                End With



                dblRowCountTB = dgvTBForex.RowCount

                ' With equity amounts present, the grid must supply rates. With no amounts at all,
                ' the grid must not have any coded rows (see the Else at the end of this block).
                If dblImportDebitPostAcq <> 0 Or dblImportCreditPostAcq <> 0 Then
                    'Must have at least one equity code first
                    If dgvTBForex.Rows.Count = 0 Then
                        'error
                        iError = iError + 1
                        ' An empty grid counts one error and jumps straight to the return, which
                        ' skips the duplicate-code check.
                        GoTo zzz
                    Else
                        ' Per-row matching runs only if the grid has more than one row and its
                        ' first row carries a code tag. Otherwise a single prompt is placed on the
                        ' first row's rate cell.
                        If dblRowCountTB > 1 And dgvTBForex.Rows(0).Cells(1).Tag <> Nothing Then

                            With dsEquityTBForex.Tables(0)
                                If .Rows.Count > 0 Then
                                    For i = 0 To .Rows.Count - 1

                                        ' Per equity row, iFound tells whether any grid row
                                        ' carries this row's COA code. iRowFound keeps the index
                                        ' of the last such grid row.
                                        iFound = 0
                                        iRowFound = 0
                                        dblAcqDebit = 0
                                        dblAcqCredit = 0
                                        ' Amounts are rounded to 2 decimals so that floating-point
                                        ' noise in the stored values does not cause false
                                        ' mismatches.
                                        dblImportDebitPostAcq = clsExtended.IsDBNumberNull(.Rows(i).Item("Debit"))
                                        dblImportDebitPostAcq = Math.Round(dblImportDebitPostAcq, 2)
                                        dblImportCreditPostAcq = clsExtended.IsDBNumberNull(.Rows(i).Item("Credit"))
                                        dblImportCreditPostAcq = Math.Round(dblImportCreditPostAcq, 2)

                                        If dgvTBForex.Rows.Count > 0 Then
                                            For j = 0 To dgvTBForex.RowCount - 1

                                                ' Several grid rows may share a code. Their debit
                                                ' (cell 3) and credit (cell 4) amounts are summed
                                                ' before comparing. For example, rows of 600 and 400
                                                ' debit both match an imported debit of 1000.
                                                If dgvTBForex.Rows(j).Cells(1).Tag <> Nothing Then
                                                    If dsEquityTBForex.Tables(0).Rows(i).Item("Fin_COA_Code") = dgvTBForex.Rows(j).Cells(1).Tag Then
                                                        iFound = 1
                                                        dblAcqDebit = dblAcqDebit + clsExtended.IsDBNumberNull(dgvTBForex.Rows(j).Cells(3).Value)
                                                        dblAcqCredit = dblAcqCredit + clsExtended.IsDBNumberNull(dgvTBForex.Rows(j).Cells(4).Value)
                                                        iRowFound = j

                                                    End If
                                                End If
                                            Next

                                            'Check if debit and credit matched, not matched, error and not reject!
                                            If dblAcqDebit <> 0 And dblAcqCredit <> 0 Then
                                                ' When both the grid's debit and credit are nonzero,
                                                ' only the net amounts are compared. For example,
                                                ' imported 500 Dr and 200 Cr (net 300) against a
                                                ' grid with 400 Dr and 100 Cr (net 300) passes, even
                                                ' though the sides differ.
                                                If Not Math.Round(dblImportDebitPostAcq - dblImportCreditPostAcq, 2) = Math.Round(dblAcqDebit - dblAcqCredit, 2) Then

                                                    ' Message choice: "ImportDiffTBAcq" when a NewAcq
                                                    ' pre-acquisition import exists for this entity and
                                                    ' period, otherwise "ImportDebitDiffSetupDebit". The
                                                    ' same choice is repeated in both other comparisons
                                                    ' below.
                                                    sErrMsg_ShareCapital = ""
                                                    If blnEquityExist = True Then
                                                        sErrMsg_ShareCapital = clsError.resourcesError.GetString("ImportDiffTBAcq")
                                                    Else
                                                        sErrMsg_ShareCapital = clsError.resourcesError.GetString("ImportDebitDiffSetupDebit")
                                                    End If

                                                    'related blank flag, 1 = blank
                                                    If iRowFound = 0 Then
                                                        ' iRowFound is 0 both when the code matched at grid
                                                        ' row 0 and when it matched nowhere. iFound
                                                        ' separates the two cases, and unmatched codes are
                                                        ' marked on the last grid row.
                                                        If iFound = 0 Then
                                                            dgvTBForex.Rows(dgvTBForex.RowCount - 1).Cells(3).ErrorText = sErrMsg_ShareCapital
                                                            dgvTBForex.Rows(dgvTBForex.RowCount - 1).Cells(4).ErrorText = sErrMsg_ShareCapital
                                                            'error
                                                            iError = iError + 1
                                                        Else
                                                            dgvTBForex.Rows(iRowFound).Cells(3).ErrorText = sErrMsg_ShareCapital
                                                            dgvTBForex.Rows(iRowFound).Cells(4).ErrorText = sErrMsg_ShareCapital
                                                            'error
                                                            iError = iError + 1
                                                        End If
                                                    Else
                                                        dgvTBForex.Rows(iRowFound).Cells(3).ErrorText = sErrMsg_ShareCapital
                                                        dgvTBForex.Rows(iRowFound).Cells(4).ErrorText = sErrMsg_ShareCapital
                                                        'error
                                                        iError = iError + 1
                                                    End If
                                                End If
                                            Else
                                                ' Otherwise the debit and credit are checked
                                                ' separately, each marking only its own cell. An
                                                ' unmatched code has both grid sums at 0, so any
                                                ' nonzero imported side is flagged here as well as
                                                ' by the rate prompt below.
                                                If Not Math.Round(dblImportDebitPostAcq, 2) = Math.Round(dblAcqDebit, 2) Then

                                                    sErrMsg_OthersEquity = ""
                                                    If blnEquityExist = True Then
                                                        sErrMsg_OthersEquity = clsError.resourcesError.GetString("ImportDiffTBAcq")
                                                    Else
                                                        sErrMsg_OthersEquity = clsError.resourcesError.GetString("ImportDebitDiffSetupDebit")
                                                    End If

                                                    'related blank flag, 1 = blank
                                                    If iRowFound = 0 Then
                                                        If iFound = 0 Then
                                                            dgvTBForex.Rows(dgvTBForex.RowCount - 1).Cells(3).ErrorText = sErrMsg_OthersEquity
                                                            'error
                                                            iError = iError + 1
                                                        Else
                                                            dgvTBForex.Rows(iRowFound).Cells(3).ErrorText = sErrMsg_OthersEquity
                                                            'error
                                                            iError = iError + 1
                                                        End If
                                                    Else
                                                        dgvTBForex.Rows(iRowFound).Cells(3).ErrorText = sErrMsg_OthersEquity
                                                        'error
                                                        iError = iError + 1
                                                    End If
                                                End If
                                                ' Same rule as the debit check above, applied to the
                                                ' credit side and marked on cell 4.
                                                If Not Math.Round(dblImportCreditPostAcq, 2) = Math.Round(dblAcqCredit, 2) Then

                                                    sErrMsg_PreAcqReserve = ""
                                                    If blnEquityExist = True Then
                                                        sErrMsg_PreAcqReserve = clsError.resourcesError.GetString("ImportDiffTBAcq")
                                                    Else
                                                        sErrMsg_PreAcqReserve = clsError.resourcesError.GetString("ImportDebitDiffSetupDebit")
                                                    End If

                                                    'related blank flag, 1 = blank
                                                    If iRowFound = 0 Then
                                                        If iFound = 0 Then
                                                            dgvTBForex.Rows(dgvTBForex.RowCount - 1).Cells(4).ErrorText = sErrMsg_PreAcqReserve
                                                            'error
                                                            iError = iError + 1
                                                        Else
                                                            dgvTBForex.Rows(iRowFound).Cells(4).ErrorText = sErrMsg_PreAcqReserve
                                                            'error
                                                            iError = iError + 1
                                                        End If
                                                    Else
                                                        dgvTBForex.Rows(iRowFound).Cells(4).ErrorText = sErrMsg_PreAcqReserve
                                                        'error
                                                        iError = iError + 1
                                                    End If
                                                End If
                                            End If

                                            ' An equity code with nonzero amounts but no grid row
                                            ' asks for its rate on the last grid row. The equity
                                            ' row's Description column is used in the message.
                                            If iFound = 0 Then
                                                If dblImportDebitPostAcq <> 0 Or dblImportCreditPostAcq <> 0 Then
                                                    dgvTBForex.Rows(dgvTBForex.RowCount - 1).Cells(2).ErrorText = "Please Enter " & dsEquityTBForex.Tables(0).Rows(i).Item("Description") & " Rate."
                                                    'error
                                                    iError = iError + 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                            End With
                        Else
                            ' This prompt is counted once, however many equity rows there are.
                            dgvTBForex.Rows(0).Cells(2).ErrorText = "Please Enter Share Capital and Reserves Historical Rate."
                            iError = iError + 1

                        End If
                    End If
                Else
                    ' No equity amounts to convert: a coded first grid row means rates were
                    ' entered with nothing to apply them to, so that counts as one error.
                    If dgvTBForex.Rows.Count > 0 Then
                        If dgvTBForex.Rows(0).Cells(1).Tag <> Nothing Then
                            dgvTBForex.Rows(0).Cells(2).ErrorText = "No Share Capital and Reserves Historical Rate."
                            iError = iError + 1
                        End If
                    End If
                End If

                'checking of duplicate code
                With dgvTBForex
                    ' The duplicate check runs whichever branch was taken above, unless the
                    ' empty-grid jump skipped it.
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            If clsExtended.IsDBNumberNothing(.Rows(i).Cells(1).Tag) <> Nothing Then

                                ' Each coded row is compared only with the rows after it. Once i
                                ' reaches the last row there is nothing left to compare, so the
                                ' loop ends.
                                If Not (i + 1) > dgvTBForex.Rows.Count - 1 Then
                                    For j = dgvTBForex.Rows.Count - 1 To i + 1 Step -1
                                        If clsExtended.IsDBNumberNothing(.Rows(j).Cells(1).Tag) <> Nothing Then
                                            If .Rows(i).Cells(1).Tag = .Rows(j).Cells(1).Tag Then
                                                ' Two rows count as duplicates only when the code
                                                ' and cells 3, 4 and 5 all match, with blanks
                                                ' normalised by IsDBNumberNull. Rows with the same
                                                ' code but different amounts are left alone, since
                                                ' they are summed in the check above.
                                                If clsExtended.IsDBNumberNull(.Rows(i).Cells(3).Value) = clsExtended.IsDBNumberNull(.Rows(j).Cells(3).Value) Then
                                                    If clsExtended.IsDBNumberNull(.Rows(i).Cells(4).Value) = clsExtended.IsDBNumberNull(.Rows(j).Cells(4).Value) Then
                                                        If clsExtended.IsDBNumberNull(.Rows(i).Cells(5).Value) = clsExtended.IsDBNumberNull(.Rows(j).Cells(5).Value) Then
                                                            ' Only the later row of each pair is marked. Each of
                                                            ' its three cells adds one error, so a duplicate
                                                            ' costs three.
                                                            .Rows(j).Cells(3).ErrorText = clsError.resourcesError.GetString("InvalidDuplicateCode")
                                                            iError = iError + 1
                                                            .Rows(j).Cells(4).ErrorText = clsError.resourcesError.GetString("InvalidDuplicateCode")
                                                            iError = iError + 1
                                                            .Rows(j).Cells(5).ErrorText = clsError.resourcesError.GetString("InvalidDuplicateCode")
                                                            iError = iError + 1
                                                        End If

                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next

                                Else
                                    Exit For
                                End If
                            End If

                        Next

                    End If

                End With

            End If

        Catch ex As Exception
            ' An exception is reported through the shared handler. The method still returns the
            ' errors counted up to that point, so a failure part-way can return a low or zero
            ' count.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

zzz:

        ' Both the normal path and the empty-grid jump end here with the same count.
        Return iError

    End Function

    'Save TB Raw Data after validation (Equity)
    Public Function gf_SaveTBRawData_EquityTB(ByRef sFin_TBRawData_Import_Code As String, _
                                       ByRef dgvEquityTB As FMerge_DataGridViewEntry) As Boolean

        Dim sSQL As String
        Dim prmTBRawDataImportCode As SqlParameter
        Dim prmCOACode As SqlParameter
        Dim prmImportDebit As SqlParameter
        Dim prmImportCredit As SqlParameter
        Dim blnTrue As Boolean
        Dim i As Integer

        Try
            ' Writes one database row per coded grid row under the given import code. The code
            ' comment above calls it after validation, and nothing here repeats the checks.
            sSQL = "Finproc_Trx_TBRawData_Import_EquityTB_Insert"
            blnTrue = True

            prmTBRawDataImportCode = New SqlParameter("@Fin_TBRawData_Import_Code", SqlDbType.Int)
            prmCOACode = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            prmImportDebit = New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            prmImportCredit = New SqlParameter("@Forex_Credit", SqlDbType.Decimal)

            ' The same parameter objects are reused for every row. Only the COA code and the
            ' amounts change between calls.
            prmTBRawDataImportCode.Value = sFin_TBRawData_Import_Code

            With dgvEquityTB
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        With .Rows(i)
                            ' Rows without a code tag, such as blank entry rows, are skipped.
                            ' Cells 2 and 5 are not saved.
                            If clsExtended.IsDBStrNull(.Cells(1).Tag) <> "" Then
                                prmCOACode.Value = .Cells(1).Tag
                                prmImportDebit.Value = clsExtended.IsDBNumberNull(.Cells(3).Value)
                                prmImportCredit.Value = clsExtended.IsDBNumberNull(.Cells(4).Value)

                                ' Cell 3 is sent as @Forex_Debit and cell 4 as @Forex_Credit.
                                ' Blank cells become numbers through IsDBNumberNull.
                                clsConnection.gf_ExecuteStoredProcedure(blnTrue, CommandType.StoredProcedure, _
                                                                                    sSQL, prmTBRawDataImportCode, _
                                                                                    prmCOACode, prmImportDebit, prmImportCredit)
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            ' Any failure returns False without going through the error handler. Rows already sent
            ' before the failure are not undone here.
            blnTrue = False
        End Try

        ' True only if every procedure call completed without an exception.
        Return blnTrue

    End Function

    'Insert the eqyuty PreAcq
    Private Function gf_SaveTBRawData_Equity_PreAcq(ByRef sEntityCode As String, ByRef FinPeriodCode As Integer, _
                ByRef sFin_TBRawData_Import_Code As String) As Boolean

        Dim sSQL As String
        Dim prmFinGroup As SqlParameter
        Dim prmFinEntity As SqlParameter
        Dim prmFinFromPeriod As SqlParameter
        Dim prmFin_EquityTBRawData_Import_Code As SqlParameter

        Try
            ' Runs the equity pre-acquisition procedure for the entity, period and import. Any
            ' dataset it returns is discarded.
            sSQL = "Movement_TBRawData_Equity_PreAcq"

            prmFinGroup = New SqlParameter("@FinGroup", SqlDbType.Int)
            prmFinEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            prmFinFromPeriod = New SqlParameter("@FinFromPeriod", SqlDbType.Int)
            prmFin_EquityTBRawData_Import_Code = New SqlParameter("@Fin_TBRawData_Import_Code", SqlDbType.Int)

            prmFinGroup.Value = clsData.GroupId
            prmFinEntity.Value = sEntityCode
            prmFinFromPeriod.Value = FinPeriodCode

            prmFin_EquityTBRawData_Import_Code.Value = sFin_TBRawData_Import_Code


            clsConnection.gf_ExecuteStoredProcedureDataSet(True, CommandType.StoredProcedure, _
                                                                     sSQL, prmFinGroup, _
                                                                     prmFinEntity, prmFinFromPeriod, _
                                                                     prmFin_EquityTBRawData_Import_Code)

        Catch ex As Exception
            ' Failures return False silently, without going through the shared error handler.
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Validate available trial balance not balancing
    ''' </summary>
    ''' <returns>True: Available trial balance not balance ,Total include equity and entry balance,total amount for profit and loss,etc</returns>
    Private Function ValidationImportTB(ByRef sFin_TBRawData_Import_Code As String) As Boolean
        Dim sSQL As String
        Dim prmTrialBalanceImportCode As SqlParameter
        Dim prmValidation As SqlParameter

        Try
            ' The result is the procedure's @bValidation output bit, passed back as-is.
            sSQL = "Movement_ImportedTBRawData_Bal_Validate"
            prmTrialBalanceImportCode = New SqlParameter("@Fin_TBRawData_Import_Code", SqlDbType.Int)
            prmValidation = New SqlParameter("@bValidation", SqlDbType.Bit)
            ValidationImportTB = False
            ' Lets the UI process pending messages before the database call blocks the thread.
            Application.DoEvents()
            prmTrialBalanceImportCode.Value = sFin_TBRawData_Import_Code
            ' The parameter has to be marked as Output before the call, or its value would not be
            ' filled in from the procedure.
            prmValidation.Direction = ParameterDirection.Output
            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, prmTrialBalanceImportCode, prmValidation)
            If prmValidation.Value = True Then
                ValidationImportTB = True
            Else
                ValidationImportTB = False
            End If
        Catch ex As Exception
            ' Any exception, including reading the output value, gives False and is reported
            ' through the shared error handler.
            ValidationImportTB = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <param name="sEntityCode">Entity code</param>
    Public Function gf_UpdateTrialBalanceL5L4(ByRef sEntityCode As String, ByRef sFin_TBRawData_Import_Code As String) As Boolean
        Dim sSQL As String
        Dim prmGroupCode As SqlParameter
        Dim prmEntityCode As SqlParameter
        Dim prmFin_TBRawData_Import_Code As SqlParameter

        Try

            sSQL = ""
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmFin_TBRawData_Import_Code = New SqlParameter("@Fin_TBRawData_Import_Code", SqlDbType.Int)

            ' Set to True before the call, so the function returns True unless the procedure call
            ' throws.
            gf_UpdateTrialBalanceL5L4 = True
            sSQL = "Finproc_Trx_TBRawData_Import_TB_UpdateL5L4"

            prmGroupCode.Value = clsData.GroupId
            prmEntityCode.Value = sEntityCode
            prmFin_TBRawData_Import_Code.Value = sFin_TBRawData_Import_Code

            'Call the procedure
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, prmGroupCode, prmEntityCode, prmFin_TBRawData_Import_Code)
        Catch ex As Exception
            ' A failed update returns False and is reported through the shared error handler.
            gf_UpdateTrialBalanceL5L4 = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try


    End Function


    ''' <summary>
    ''' Update main table with flags
    ''' </summary>
    Public Function gf_UpdateTBRawDataMain(ByRef sFin_TBRawData_Import_Code As String, _
                                           ByRef blnMissingCOAMap As Boolean, ByRef blnAddCOAMap As Boolean, _
                                           ByRef blnGotEquityMov As Boolean, ByRef sRemarks As String) As Boolean

        Dim sSQL As String
        Dim prmTBRawDataImportCode As SqlParameter
        Dim prmMissingCOAMap As SqlParameter
        Dim prmAddCOAMap As SqlParameter
        Dim prmEquityMov As SqlParameter
        Dim prmRemarks As SqlParameter

        Try
            sSQL = ""
            prmTBRawDataImportCode = New SqlParameter("@Fin_TBRawData_Import_Code", SqlDbType.Int)
            prmMissingCOAMap = New SqlParameter("@blnMissingCOAMap", SqlDbType.Bit)
            prmAddCOAMap = New SqlParameter("@blnAddCOAMap", SqlDbType.Bit)
            prmEquityMov = New SqlParameter("@blnEquityMov", SqlDbType.Bit)
            ' Remarks are bound as NVarChar(500), so at most 500 characters are sent.
            prmRemarks = New SqlParameter("@Remarks", SqlDbType.NVarChar, 500)

            ' Starts as True and becomes False only if the procedure call throws. The three flags
            ' are sent as bits exactly as the caller passed them.
            gf_UpdateTBRawDataMain = True
            sSQL = "Finproc_Trx_TBRawData_Import_Main_Update"
            prmTBRawDataImportCode.Value = sFin_TBRawData_Import_Code
            prmMissingCOAMap.Value = blnMissingCOAMap
            prmAddCOAMap.Value = blnAddCOAMap
            prmEquityMov.Value = blnGotEquityMov
            prmRemarks.Value = sRemarks

            'Call the procedure
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, prmTBRawDataImportCode, _
                                                    prmMissingCOAMap, prmAddCOAMap, prmEquityMov, prmRemarks)
        Catch ex As Exception
            ' A failure returns False and is reported through the shared error handler. Nothing is
            ' retried.
            gf_UpdateTBRawDataMain = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

End Class
