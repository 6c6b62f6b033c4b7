' Maintains the disposal trial balance of a group entity: it checks for disposal TB rows in the
' current, earlier or later periods, imports an Excel TB into Trx_Disposal_TBImport with each row
' converted at a forex rate, deletes earlier imports, regenerates the disposal journal and
' recomputes exchange reserves. Most methods fill SqlParameters keyed by the global gCompanyCode,
' call the shared stored-procedure helpers, and on an exception report through gclsError and
' return a fallback value. Deletion runs in one transaction opened by gf_DeleteSelectedPreAcq,
' which drives gf_ClearDuplicateTB and the shared clsWProcessOBTB helper; other methods lay out
' grids and lookups for the disposal screens.
Imports System.Windows.Forms

Public Class clsWProcessDisposalTB
    ''' <summary>
    ''' Helper created once per instance and reused by the import (pre-acquisition BS/PL lookup),
    ''' the clear path (forex delete for "DISPOSE") and the delete path (yearly recalculation), so
    ''' all of these work through the same object.
    ''' </summary>
    Dim pclsWProcessOBTB As New clsWProcessOBTB
    'Validate current period if disposal new exists
    Public Function gf_CheckIsDisposalTBExits(ByRef sEntityCode As String, ByVal rbtnNewDisposal As System.Windows.Forms.RadioButton) As Object
        Dim sSql As String
        Dim ds As DataSet
        Try
            ' Only the new-disposal choice needs a lookup; any other choice is accepted as-is.
            If rbtnNewDisposal.Checked = True Then
                ' NOLOCK reads uncommitted rows, so a disposal still being written by another
                ' session can already count as existing.
                sSql = "SELECT * FROM Trx_Disposal_TBImport WITH (NOLOCK) " & _
                " WHERE GroupCode=@GroupCode AND ISNULL(EntityCode,0)=ISNULL(@EntityCode,0) AND ISNULL(SubGroupCode,0)=0 AND DisposalType='NewDisposal'"
                ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, pf_TextParameter("@GroupCode", gCompanyCode), pf_TextParameter("@EntityCode", sEntityCode))
                ' The query always returns one result table, so only its row count decides; any
                ' matching row, whatever its period, counts.
                If ds.Tables(0).Rows.Count > 0 Then
                    gf_CheckIsDisposalTBExits = True
                Else
                    gf_CheckIsDisposalTBExits = False
                End If
            Else
                gf_CheckIsDisposalTBExits = True
            End If
        Catch ex As Exception
            gf_CheckIsDisposalTBExits = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'Validate Prior year disposal record
    Public Function gf_CheckIsDisposalTBExits(ByRef sEntityCode As String, ByRef sPeriodCode As String) As Boolean
        Dim sSql As String
        Dim ds As DataSet
        Try
            ' Default used when the result has no table or no row.
            gf_CheckIsDisposalTBExits = False
            ds = New DataSet
            sSql = "SELECT COUNT(*) FROM Trx_Disposal_TBImport WITH (NOLOCK)" & _
            " WHERE GroupCode = @GroupCode AND DisposalType = 'NewDisposal' AND "
            ' The <> test matches both earlier and later periods, not just prior ones.
            sSql = sSql & "      " & "ISNULL(EntityCode,0) = @EntityCode AND Fin_Period_Code <> @PeriodCode"
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, pf_TextParameter("@GroupCode", gCompanyCode), pf_TextParameter("@EntityCode", sEntityCode), pf_TextParameter("@PeriodCode", sPeriodCode))
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Item(0) is the COUNT(*) value; the Object-to-0 comparison is late
                            ' bound, and any nonzero count means another period already holds a
                            ' new disposal.
                            If .Rows(0).Item(0) = 0 Then
                                Return False
                            Else
                                Return True
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_CheckIsDisposalTBExits = True
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    'Validate future additional disposal record
    Public Function gf_CheckIsPMDisposalTBExitsFuture(ByRef sEntityCode As String, ByRef sPeriodCode As String) As Boolean
        Dim sSql As String
        Dim ds As DataSet
        Try
            gf_CheckIsPMDisposalTBExitsFuture = False
            ds = New DataSet
            sSql = "SELECT COUNT(*) FROM Trx_Disposal_TBImport WITH (NOLOCK)" & _
            " WHERE GroupCode = @GroupCode AND DisposalType = 'AddDisposal' AND "
            ' The > test leaves out the given period, so an additional disposal in the same period
            ' is not counted here.
            sSql = sSql & "      " & "ISNULL(EntityCode,0) = @EntityCode AND Fin_Period_Code > @PeriodCode"
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, pf_TextParameter("@GroupCode", gCompanyCode), pf_TextParameter("@EntityCode", sEntityCode), pf_TextParameter("@PeriodCode", sPeriodCode))
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If .Rows(0).Item(0) = 0 Then
                                Return False
                            Else
                                Return True
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_CheckIsPMDisposalTBExitsFuture = True
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Looks for trial balances already imported after the disposal period. The first procedure
    ''' returns the preceding period code through an output parameter; the second returns the later
    ''' periods that have movement. If any exist it shows a message naming that range and the
    ''' preceding period, and returns True so the caller can stop; with no rows it returns False. An
    ''' exception also returns True.
    ''' </summary>
    Public Function gf_CheckNextPeriodMovement(ByRef sEntityCode As String, ByRef sPeriodCode As String) As Boolean
        Dim oParam, oParam2, oParam3, oParam4, oParam5, oParam6 As System.Data.SqlClient.SqlParameter
        Dim sSql, sSql2, FiscalYear, FiscalPeriod, FiscalPeriodRtn As String
        Dim ds, ds2 As DataSet

        Try

            ' False is the answer when the movement procedure returns no rows or no table.
            gf_CheckNextPeriodMovement = False

            ds = New DataSet
            ds2 = New DataSet
            FiscalPeriodRtn = "" : FiscalYear = "" : FiscalPeriod = ""

            oParam = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            oParam6 = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            ' Output-only parameter, sized 20, that receives the preceding period code from
            ' Movement_prevFiscalPeriod.
            oParam4 = New SqlClient.SqlParameter("@FiscalPeriodRtn", SqlDbType.NVarChar, 20)

            sSql = "Movement_prevFiscalPeriod"
            oParam.Value = gCompanyCode
            oParam6.Value = sPeriodCode
            oParam4.Direction = ParameterDirection.Output

            ' Must run before the movement check, because the preceding period code it returns is
            ' what the message names as the TB to keep.
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSql, oParam, oParam6, oParam4)
            ' The output is passed through IsDBNumberNull before being stored as text and reused
            ' as @PeriodCode in the year/period lookup.
            FiscalPeriodRtn = IsDBNumberNull(oParam4.Value)

            sSql = "Finproc_CheckingCOANextMovementPeriod"
            oParam3 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            oParam2 = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            oParam5 = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            oParam3.Value = gCompanyCode
            oParam2.Value = sEntityCode
            oParam5.Value = sPeriodCode
            ' The message reads row 0 as the start and the last row as the end of the range, so it
            ' relies on the order the procedure returns its rows.
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSql, oParam3, oParam2, oParam5)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Turns the preceding period code into its fiscal year and period
                            ' number for display.
                            sSql = "SELECT FiscalYear, FiscalPeriod FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code WHERE A.GroupCode = @GroupCode AND Fin_Period_Code = @PeriodCode"
                            ds2 = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, pf_TextParameter("@GroupCode", gCompanyCode), pf_TextParameter("@PeriodCode", FiscalPeriodRtn))
                            If ds2.Tables.Count > 0 Then
                                ' If the preceding period is not found, FiscalYear and
                                ' FiscalPeriod stay empty and the message shows a bare "FY" and
                                ' "Period".
                                If ds2.Tables(0).Rows.Count > 0 Then
                                    FiscalYear = ds2.Tables(0).Rows(0).Item("FiscalYear")
                                    FiscalPeriod = ds2.Tables(0).Rows(0).Item("FiscalPeriod")
                                End If
                            End If

                            ' Example: movement rows for FY A periods 3 to 5 and a preceding
                            ' period of FY A period 2 yield "From FYA Period 3 to FYA Period 5"
                            ' and ask for the period-2 TB and rates, then re-import periods 3 to 5
                            ' from the latest backwards.
                            sSql2 = "Trial balance for the period (From FY" & .Rows(0).Item("FiscalYear") & " Period " & .Rows(0).Item("FiscalPeriod") & _
                                    " to FY" & .Rows(.Rows.Count - 1).Item("FiscalYear") & " Period " & .Rows(.Rows.Count - 1).Item("FiscalPeriod") & _
                                    ") subsequent to disposal date has been imported." & vbNewLine & _
                                    "To remove trial balance after disposal date, please perform the following steps:" & vbNewLine & _
                                    "a) Obtain a copy of trial balance for <FY" & FiscalYear & " Period " & FiscalPeriod & "> and its " & "exchange rates" & vbNewLine & _
                                    "b) To re-import trial balance for above period (From FY" & .Rows(0).Item("FiscalYear") & " Period " & .Rows(0).Item("FiscalPeriod") & _
                                    " to FY" & .Rows(.Rows.Count - 1).Item("FiscalYear") & " Period " & .Rows(.Rows.Count - 1).Item("FiscalPeriod") & ")" & _
                                    " in reverse chronological order, ie to import TB for the " & "most recent period first"
                            ' The message goes through the shared error handler as an error box
                            ' with an OK button.
                            gclsError.gf_ErrorHandler(sSql2, MessageBoxButtons.OK, MessageBoxIcon.Error, True)

                            ' True tells the caller that later trial balances block this disposal.
                            gf_CheckNextPeriodMovement = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_CheckNextPeriodMovement = True
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'Remove Duplicate TB Record
    Public Function gf_ClearDuplicateTB(ByRef sEntityCode As String, _
                                        ByVal dtDate As System.Windows.Forms.DateTimePicker, _
                                        ByRef sPeriodCode As String, _
                                        Optional ByVal sImportType As String = "", _
                                        Optional ByVal sDelJournalCode As String = "") As Boolean
        ' Deletes a disposal TB import and undoes its effects. With sImportType given, the
        ' caller's period, date, type and journal code are used; with it empty, the entity's
        ' group-level NewDisposal row supplies them. After the delete procedure, a NewDisposal
        ' also clears the DISPOSE forex entries, reverses its journal when it has one, and clears
        ' carried-forward exchange reserves. True on success, False after any exception.
        Dim oParam, oParam2, oParam3, oParam4, oParam5, oParam6 As System.Data.SqlClient.SqlParameter
        Dim sSql, sJournalCode As String
        Dim ds As DataSet
        Dim sRE As String
        Try
            oParam = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            oParam2 = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            oParam4 = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            oParam3 = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            oParam5 = New SqlClient.SqlParameter("@Trx_Date", SqlDbType.NVarChar)
            oParam6 = New SqlClient.SqlParameter("@DisposalType", SqlDbType.NVarChar)
            sJournalCode = ""

            ' Lets the form repaint and handle input before the database work starts.
            System.Windows.Forms.Application.DoEvents()
            oParam.Value = gCompanyCode
            ' Sub-group 0 selects the group-level rows, matching the ISNULL(SubGroupCode,0)=0
            ' filters elsewhere in this class.
            oParam4.Value = 0
            oParam2.Value = sEntityCode

            If sImportType <> "" Then
                oParam3.Value = sPeriodCode
                ' The date goes as "dd MMM yyyy" text because @Trx_Date is declared NVarChar here.
                oParam5.Value = dtDate.Value.ToString("dd MMM yyyy")
                oParam6.Value = sImportType
                ' In caller-supplied mode the journal code comes straight from the caller, as
                ' passed by gf_DeleteSelectedPreAcq from the grid's Fin_JournalCode cell.
                sJournalCode = sDelJournalCode
            Else
                ' Lookup mode; if the query finds a row, this default type is replaced by the
                ' stored one below.
                oParam6.Value = "NewDisposal"
                sSql = "SELECT * FROM Trx_Disposal_TBImport WITH (NOLOCK) " & _
                    " WHERE GroupCode=@GroupCode AND " & _
                    "      " & "ISNULL(EntityCode,0)=ISNULL(@EntityCode,0) AND " & _
                    "      " & "ISNULL(SubGroupCode,0)=0 AND DisposalType='NewDisposal'"
                ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, pf_TextParameter("@GroupCode", gCompanyCode), pf_TextParameter("@EntityCode", sEntityCode))
                ' Only the first matching row is used; the period is recomputed from its stored
                ' Trx_Date through gf_Period.
                If ds.Tables(0).Rows.Count > 0 Then
                    oParam3.Value = gf_Period(ds.Tables(0).Rows(0).Item("Trx_Date"))
                    oParam5.Value = CDate(ds.Tables(0).Rows(0).Item("Trx_Date")).ToString("dd MMM yyyy")
                    oParam6.Value = ds.Tables(0).Rows(0).Item("DisposalType")
                    sJournalCode = ds.Tables(0).Rows(0).Item("Fin_JournalCode")
                    ' Copied into the ByVal parameter so the journal test after the delete also
                    ' sees the looked-up code.
                    sDelJournalCode = sJournalCode

                End If
            End If


            ' The delete runs before the forex clear and journal steps, which act on what remains
            ' after these rows are gone.
            sSql = "Finproc_Trx_Disposal_TBImport_Delete"
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, oParam, oParam4, oParam2, oParam5, oParam6, oParam3)

            ' In caller-supplied mode this equals sImportType, so an AddDisposal delete skips the
            ' forex, journal and reserve steps.
            If oParam6.Value = "NewDisposal" Then
                ' sRE carries the period code only when a journal code is known. Example: journal
                ' code 123 with period 45 gives sRE = 45, passed to the forex delete, the journal
                ' reversal and the reserve clear; with no journal code all three receive an empty
                ' period.
                sRE = ""
                If sDelJournalCode <> "" Then
                    sRE = oParam3.Value
                End If
                ' Removes the OBTB forex entries tagged "DISPOSE" for the entity; the last
                ' argument is False.
                pclsWProcessOBTB.gf_OBTBForexDelete(sEntityCode, "DISPOSE", sRE, False)
                If sJournalCode <> "" Then
                    ' Because the journal code is passed, gf_GenerateJournal sends it as
                    ' @ReverseJournal and does not write a new journal number back. The date
                    ' passed is the caller's picker, not the stored Trx_Date.
                    Call gf_GenerateJournal(sEntityCode, dtDate, sRE, "", sJournalCode)
                End If

                'Add all exc reserves and FOVF after clear tb
                Call gf_CalculateForex(sEntityCode, sRE)

            End If

            ' Reached only when every step above returned without raising.
            gf_ClearDuplicateTB = True
        Catch ex As Exception
            gf_ClearDuplicateTB = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Deletes the ordinary monthly TB import for the entity and period at group level (sub-group
    ''' 0) through Finproc_Trx_TBImport_Delete. True unless an exception occurs.
    ''' </summary>
    Public Function gf_ClearDuplicateNormalMonthTB(ByRef sEntityCode As String, ByRef sPeriodCode As String) As Boolean
        Dim oParam, oParam2, oParam3, oParam4 As System.Data.SqlClient.SqlParameter
        Dim sSql As String
        Try
            gf_ClearDuplicateNormalMonthTB = True
            oParam = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            oParam2 = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            oParam4 = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            oParam3 = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)

            oParam.Value = gCompanyCode
            oParam4.Value = 0
            oParam2.Value = sEntityCode
            oParam3.Value = sPeriodCode
            sSql = "Finproc_Trx_TBImport_Delete"
            ' The leading True is the same first argument used on every write in this class; the
            ' rows are removed by the procedure.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, oParam, oParam4, oParam2, oParam3)

        Catch ex As Exception
            gf_ClearDuplicateNormalMonthTB = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    'Validate TB
    Public Function gf_VerifyNextPeriodExits(ByRef sEntityCode As String, ByRef sPeriodCode As String) As Boolean
        ' Finds the first period after sPeriodCode, then reports whether any group-level disposal
        ' TB row of any type lies in that period or later. Example: periods 10, 11 and 12 with
        ' sPeriodCode 10 give next period 11; a disposal row in period 12 returns True. With no
        ' later period the function exits returning False.
        Dim ds As DataSet
        Dim sSql As String
        Try
            ' The column alias says Max but MIN is taken, which picks the period immediately after
            ' sPeriodCode.
            sSql = "SELECT Min(Fin_Period_Code) AS MaxFinPeriodCode FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON B.Fin_Year_Code = A.Fin_Year_Code" & _
            " WHERE A.GroupCode=@GroupCode AND " & _
            "      " & "B.GroupCode=@GroupCode AND A.Fin_Period_Code>@PeriodCode"
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, pf_TextParameter("@GroupCode", gCompanyCode), pf_TextParameter("@PeriodCode", sPeriodCode))
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' A null minimum means no later period exists; leaving here returns
                            ' the default False.
                            If IsDBNull(.Rows(0).Item("MaxFinPeriodCode")) Then
                                Exit Function
                            End If
                            sSql = "SELECT * FROM Trx_Disposal_TBImport WITH (NOLOCK) " & _
                                " WHERE GroupCode=@GroupCode  AND " & _
                                "      " & "ISNULL(EntityCode,0)=ISNULL(@EntityCode,0) AND " & _
                                "      " & "ISNULL(SubGroupCode,0)='0' AND Fin_Period_Code >=@PeriodCode"
                            ' The next period's code, read from the first query, becomes
                            ' @PeriodCode, so the >= test starts at the following period and
                            ' excludes sPeriodCode.
                            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, pf_TextParameter("@GroupCode", gCompanyCode), pf_TextParameter("@EntityCode", sEntityCode), pf_TextParameter("@PeriodCode", .Rows(0).Item("MaxFinPeriodCode")))
                            If ds.Tables(0).Rows.Count > 0 Then
                                gf_VerifyNextPeriodExits = True
                            Else
                                gf_VerifyNextPeriodExits = False
                            End If
                        Else
                            gf_VerifyNextPeriodExits = True
                        End If
                    End With
                Else
                    ' No result table at all is treated as no later disposal.
                    gf_VerifyNextPeriodExits = False
                End If
            End With
        Catch ex As Exception
            gf_VerifyNextPeriodExits = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'Import Trial balance
    Public Function gf_ImportDisposalTrialBalance(ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                        ByRef sEntityCode As String, _
                                        ByRef dtDate As System.Windows.Forms.DateTimePicker, _
                                        ByVal sImportType As String, _
                                        ByRef cboEntityInvestInfo As DrateTix.FMerge_LookUp, _
                                        ByRef TxtCurRate As DrateTix.FMerge_NumberBox, _
                                        ByRef txtPLCurRate As DrateTix.FMerge_NumberBox, _
                                        ByRef lExcelDataset As DataSet) As Boolean
        ' Imports the "TB$" sheet of an Excel file as a disposal trial balance. It rejects a file
        ' that is open elsewhere, checks every account code against the master list, then inserts
        ' each non-blank row with its forex rate and converted debit and credit, and finally runs
        ' the pre-TB adjustment procedure. The loaded sheet is handed back through lExcelDataset.
        ' Returns True once validation passes and no exception follows; False if the file is open,
        ' validation fails or an error occurs.
        Dim sSheet As String
        Dim oParam, oParam2, oParam3, oParam4, oParam5, oParam6 As System.Data.SqlClient.SqlParameter
        Dim oParam7, oParam8, oParam9, oParam10, oParam11, oParam12, oParam13 As System.Data.SqlClient.SqlParameter
        Dim sSql As String
        Dim ds, dsForex As DataSet
        Dim ExR As Decimal
        Dim sSqlExR As String
        Try
            '1. Open Excel Sheet 
            '2. Check Datatype(validate Number)
            lExcelDataset = New DataSet

            ' These parameter objects are created once and reused for every row; only the account,
            ' debit, credit and forex values change inside the loop.
            oParam = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            oParam2 = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            oParam4 = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            oParam3 = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            oParam5 = New SqlClient.SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            oParam6 = New SqlClient.SqlParameter("@Debit", SqlDbType.Decimal)
            oParam7 = New SqlClient.SqlParameter("@Credit", SqlDbType.Decimal)
            oParam8 = New SqlClient.SqlParameter("@Trx_Date", SqlDbType.SmallDateTime)
            oParam9 = New SqlClient.SqlParameter("@DisposalType", SqlDbType.NVarChar)
            oParam10 = New SqlClient.SqlParameter("@EntityHistoryCode", SqlDbType.Int)
            oParam11 = New SqlClient.SqlParameter("@Forex_Rate", SqlDbType.Float)
            oParam12 = New SqlClient.SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            oParam13 = New SqlClient.SqlParameter("@Forex_Credit", SqlDbType.Decimal)

            ' Keeps the form responsive before the file is opened.
            System.Windows.Forms.Application.DoEvents()
            sSheet = ""
            'Validate Excel file is Opened 
            If gf_ValidateExcelFileIsOpen(txtLocation.Text, sSheet) = False Then
                gclsError.gf_ErrorHandler(sSheet, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                gf_ImportDisposalTrialBalance = False
                Exit Function
            End If
            ' If the sheet cannot be read, nothing is inserted and the function returns its
            ' default False.
            If ExcelConnection(txtLocation.Text, lExcelDataset, "TB$", False, "") Then

                '3.Validate COA Code exists in the Masterlsit	
                If clsWProcessTB.pf_ImportCOAExcelValidation(lExcelDataset) = False Then
                    gf_ImportDisposalTrialBalance = False
                    Exit Function
                Else
                    ' Set before any rows are written, so a later exception is what turns the
                    ' result back to False.
                    gf_ImportDisposalTrialBalance = True
                End If
                '4. Insert data into the disposal TB import
                sSql = "Finproc_Trx_Disposal_TBImport_Insert"
                oParam8.Value = dtDate.Value
                oParam9.Value = sImportType
                oParam.Value = gCompanyCode
                oParam4.Value = 0
                oParam2.Value = sEntityCode
                ' Every inserted row carries the period derived from the disposal date through
                ' gf_Period.
                oParam3.Value = gf_Period(dtDate.Value)
                ' The investing company code is read from the entity lookup and normalised by
                ' IsDBNumberNull.
                oParam10.Value = IsDBNumberNull(cboEntityInvestInfo.Text("InvestingCompanyCode"))
                ds = New DataSet
                'Pre Acquistion
                pclsWProcessOBTB.gf_Forex_RetrievePreAcqBSAndPlItem(sEntityCode, ds)
                dsForex = New DataSet
                ' Rate taken from the entity's NewAcq pre-acquisition import; with DISTINCT only
                ' the first value read is kept.
                sSqlExR = "SELECT DISTINCT Forex_ImportRate FROM Trx_PreAcq_TBImport WITH (NOLOCK) WHERE GroupCode=@GroupCode AND       EntityCode=@EntityCode AND PreAcqType='NewAcq'"
                dsForex = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSqlExR, pf_TextParameter("@GroupCode", gCompanyCode), pf_TextParameter("@EntityCode", sEntityCode))
                ExR = 0
                ' ExR stays 0 when there is no NewAcq import, which makes the forex amounts of the
                ' equity codes below 0.
                If dsForex.Tables(0).Rows.Count > 0 Then ExR = dsForex.Tables(0).Rows(0).Item("Forex_ImportRate")

                Dim TmpTB As DataTable = lExcelDataset.Tables(0)

                Dim intI As Integer = 0
                ' An empty sheet gives nCount = -1, so the loop body never runs but the adjustment
                ' procedure still does.
                Dim nCount As Integer = TmpTB.Rows.Count - 1
                Dim Fin_COA_Code As Integer

                For intI = 0 To nCount
                    ' Yields to the UI between rows, which matters for long sheets.
                    Call System.Windows.Forms.Application.DoEvents()
                    ' Rows with a blank first column are skipped. Column 0 is the account source,
                    ' column 2 the debit and column 3 the credit; column 1 is not read.
                    If IsDBStrNull(lExcelDataset.Tables(0).Rows(intI).Item(0).ToString) <> "" Then
                        oParam5.Value = IsDBStrNull(TmpTB.Rows(intI).Item(0))
                        oParam6.Value = IsDBNumberNull(TmpTB.Rows(intI).Item(2))
                        oParam7.Value = IsDBNumberNull(TmpTB.Rows(intI).Item(3))
                        ' The helper returns the account's class and sets Fin_COA_Code by
                        ' reference; "BS" sends the row to the balance-sheet branch, any other
                        ' result uses the P&L rate.
                        If pclsWProcessOBTB.gf_Forex_NewPreAcqBSAndPlItem(ds, oParam5.Value, Fin_COA_Code) = "BS" Then
                            ' These four COA codes take the pre-acquisition rate ExR. Example: ExR
                            ' 1.5 with debit 200 and credit 0 gives forex debit 300 and forex
                            ' credit 0.
                            If Fin_COA_Code = 50 Or Fin_COA_Code = 51 Or Fin_COA_Code = 52 Or Fin_COA_Code = 56 Then
                                'Equity Items
                                oParam11.Value = ExR
                                oParam12.Value = oParam11.Value * oParam6.Value 'RFR*DR
                                oParam13.Value = oParam11.Value * oParam7.Value 'RFR*CR
                            Else
                                ' Other balance-sheet accounts use the rate in TxtCurRate; the
                                ' text is multiplied through late binding. Example: rate 2 with
                                ' credit 100 gives forex credit 200.
                                oParam11.Value = TxtCurRate.Text
                                oParam12.Value = TxtCurRate.Text * oParam6.Value 'RFR*DR
                                oParam13.Value = TxtCurRate.Text * oParam7.Value 'RFR*CR
                            End If
                        Else
                            ' Non-balance-sheet accounts use the P&L rate in txtPLCurRate in the
                            ' same way.
                            oParam11.Value = txtPLCurRate.Text
                            oParam12.Value = txtPLCurRate.Text * oParam6.Value 'RFR*DR
                            oParam13.Value = txtPLCurRate.Text * oParam7.Value 'RFR*CR
                        End If
                        ' One insert per sheet row; the row is stored with its original debit and
                        ' credit alongside the rate and converted amounts.
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, oParam, oParam4, oParam2, oParam3, oParam8, oParam5, oParam6, oParam7, oParam9, oParam10, oParam11, oParam12, oParam13)
                    End If
                Next intI
                ' Drops the local reference only; the sheet remains available to the caller
                ' through lExcelDataset.
                TmpTB = Nothing

                sSql = "Movement_Disposal_TBImport_PreTBAdjustment"
                ' Runs once after all rows, keyed by the same group, entity, period, date, type
                ' and investing company values as the inserts.
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, oParam, oParam4, oParam2, oParam3, oParam8, oParam9, oParam10)
            End If

        Catch ex As Exception
            gf_ImportDisposalTrialBalance = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'Insert Trial Balance given the import type
    Public Function gf_InsertTrialBalance(ByRef sEntityCode As String, ByVal txtCurRate As DrateTix.FMerge_NumberBox, _
                                          ByVal txtCurClosingRate As DrateTix.FMerge_NumberBox, ByRef sPeriodCode As String) As Boolean
        ' Runs Movement_TBImport for the entity and period with the average and closing rates
        ' taken from the two text boxes. The procedure's @Fin_TBImport_Return output decides the
        ' result: 0 gives True, anything else False. An exception also gives False.
        Dim sSql As String
        Dim dsA As New DataSet
        Dim oParam, oParam2, oParam3, oParam4, oParam5, oParam6, oParam7, oParam8, oParam9, oParam10 As System.Data.SqlClient.SqlParameter
        Try
            ' Provisional; the output code below or an exception replaces it.
            gf_InsertTrialBalance = True
            sSql = "Movement_TBImport"

            oParam = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            oParam2 = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            oParam6 = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            oParam4 = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            oParam5 = New SqlClient.SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            oParam7 = New SqlClient.SqlParameter("@Forex_ClosingRate", SqlDbType.Decimal)
            ' ExchangeDiff is always sent as 0 from this method.
            oParam3 = New SqlClient.SqlParameter("@ExchangeDiff", SqlDbType.Decimal)
            oParam8 = New SqlClient.SqlParameter("@Fin_TBImport_Return", SqlDbType.Int)
            oParam9 = New SqlClient.SqlParameter("@Total_Debit", SqlDbType.Float)
            oParam10 = New SqlClient.SqlParameter("@Total_Credit", SqlDbType.Float)

            System.Windows.Forms.Application.DoEvents()
            oParam.Value = gCompanyCode
            oParam6.Value = 0
            oParam2.Value = sEntityCode
            oParam4.Value = sPeriodCode
            oParam5.Value = txtCurRate.Text
            oParam7.Value = txtCurClosingRate.Text
            oParam3.Value = 0

            ' The three outputs must be marked before the call so that their values come back.
            oParam8.Direction = ParameterDirection.Output
            'Currency Diff
            oParam9.Direction = ParameterDirection.Output
            oParam10.Direction = ParameterDirection.Output

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, oParam, oParam6, oParam2, oParam4, oParam5, oParam7, _
                                      oParam3, oParam8, oParam9, oParam10)

            ' The output is compared as an Object against 0 after the call.
            If oParam8.Value = 0 Then
                gf_InsertTrialBalance = True
            Else
                gf_InsertTrialBalance = False
            End If

        Catch ex As Exception
            gf_InsertTrialBalance = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'Insert Trial Balance Segmentation
    Public Function gf_InsertTrialBalanceSegmentation(ByRef sEntityCode As String, ByVal txtCurRate As DrateTix.FMerge_NumberBox, _
                                                      ByVal txtCurClosingRate As DrateTix.FMerge_NumberBox, ByRef sPeriodCode As String) As Boolean
        ' Runs Movement_TBImport_Segmentation with the same entity, period and rate inputs as
        ' gf_InsertTrialBalance but reads no result code, so it returns True whenever the call
        ' does not raise.
        Dim sSql As String
        Dim oParam, oParam2, oParam3, oParam4, oParam5, oParam6, oParam7 As System.Data.SqlClient.SqlParameter
        Try
            gf_InsertTrialBalanceSegmentation = True
            sSql = "Movement_TBImport_Segmentation"

            oParam = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            oParam2 = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            oParam7 = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            oParam4 = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            oParam6 = New SqlClient.SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            oParam5 = New SqlClient.SqlParameter("@Forex_ClosingRate", SqlDbType.Decimal)
            oParam3 = New SqlClient.SqlParameter("@ExchangeDiff", SqlDbType.Decimal)

            System.Windows.Forms.Application.DoEvents()


            oParam.Value = gCompanyCode
            oParam7.Value = 0
            oParam2.Value = sEntityCode
            oParam4.Value = sPeriodCode
            ' The rates are passed as the text-box text and converted to Decimal when the command
            ' runs; text that is not a number raises there and the method returns False.
            oParam6.Value = txtCurRate.Text
            oParam5.Value = txtCurClosingRate.Text
            oParam3.Value = 0
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, oParam, oParam7, oParam2, oParam4, oParam6, oParam5, oParam3)

        Catch ex As Exception
            gf_InsertTrialBalanceSegmentation = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'Stored Procedure to validate imported TB in disposal.(For GR disposal)
    Public Function ValidationImportTB(ByRef sEntityCode As String, ByRef sPeriodCode As String) As Boolean

        ' Asks Movement_ImportedDisposalTB_Balance_Validation to check the imported disposal TB
        ' for the entity and period and returns the Boolean it writes to @bValidation. False is
        ' returned for a False output and after an exception.
        Dim oParam, oParam2, oParam3, oParam4, oParam5 As System.Data.SqlClient.SqlParameter
        Dim sSql As String
        Try
            sSql = "Movement_ImportedDisposalTB_Balance_Validation"
            ' This procedure expects parameter names with an "s" prefix, unlike the other
            ' procedures in this class.
            oParam = New SqlClient.SqlParameter("@sGroupCode", SqlDbType.Int)
            oParam4 = New SqlClient.SqlParameter("@sSubGroupCode", SqlDbType.Int)
            oParam2 = New SqlClient.SqlParameter("@sEntityCode", SqlDbType.Int)
            oParam3 = New SqlClient.SqlParameter("@sPeriodCode", SqlDbType.Int)
            oParam5 = New SqlClient.SqlParameter("@bValidation", SqlDbType.Bit)
            ValidationImportTB = False
            System.Windows.Forms.Application.DoEvents()
            oParam.Value = gCompanyCode
            oParam4.Value = 0
            oParam2.Value = sEntityCode
            oParam3.Value = sPeriodCode
            ' The bit output must be marked before the call for its value to be read afterwards.
            oParam5.Direction = ParameterDirection.Output

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, oParam, oParam4, oParam2, oParam3, oParam5)
            If oParam5.Value = True Then
                ValidationImportTB = True
            Else
                ValidationImportTB = False
            End If
        Catch ex As Exception
            ValidationImportTB = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'Check Trial balance Validation
    Public Function gf_TBValidation(ByRef dgvErrorlist As DrateTix.FMerge_dataGridView, ByRef sEntityCode As String) As Boolean
        ' Checks that the entity's imported COA has an account mapped to the exchange-difference
        ' code gExDiff. If none is found it lists "Fin999 / Foreign Exchange Reserve" in the error
        ' grid and returns False. gf_SaveExchangeReserves inserts exactly that account and
        ' mapping. An exception returns False without updating the grid.
        Dim drWRow As DataRow
        Dim sSql As String
        Dim ds4 As DataSet
        Dim dtWorkTable As DataTable
        Try
            ' Starts as True, and a missing exchange reserve mapping or an exception turns it
            ' False.
            gf_TBValidation = True
            dtWorkTable = New DataTable("ErrorList")

            dtWorkTable.Rows.Clear()
            dtWorkTable.Columns.Clear()
            dtWorkTable.Columns.Add("Code", GetType(System.String))
            dtWorkTable.Columns.Add("Description", GetType(System.String))

            ' Joins the imported accounts to their mappings on source and entity, keeping only
            ' those mapped to the COA code passed as @COACode.
            sSql = "SELECT * FROM Trx_COAImport_TB A WITH (NOLOCK) INNER JOIN Trx_COAMap B WITH (NOLOCK) ON " & _
            "     A.AccSource=B.AccSource AND A.EntityCode = B.EntityCode WHERE A.GroupCode=@GroupCode AND       B.GroupCode=@GroupCode AND " & _
            "      A.Entitycode=@EntityCode AND B.Entitycode=@EntityCode AND       B.Fin_COA_Code=@COACode "
            ds4 = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, pf_TextParameter("@GroupCode", gCompanyCode), pf_TextParameter("@EntityCode", sEntityCode), pf_TextParameter("@COACode", gExDiff))
            With ds4
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Any one matching account is enough; more than one also passes.
                        If .Rows.Count = 0 Then
                            'Exchange reserve account is missing
                            drWRow = dtWorkTable.NewRow
                            drWRow.Item("Code") = "Fin999"
                            drWRow.Item("Description") = "Foreign Exchange Reserve"
                            dtWorkTable.Rows.Add(drWRow)
                            gf_TBValidation = False
                        End If
                    End With
                End If
            End With

            ' The grid is rebound every time, so a passing check shows an empty two-column list.
            dgvErrorlist.DataSource = dtWorkTable
            dgvErrorlist.Refresh()
            Return gf_TBValidation
        Catch ex As Exception
            gf_TBValidation = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Creates the exchange-reserve account for the entity: first the imported account "Fin999"
    ''' described as "Exchange Reserves", then its mapping to the gExDiff COA code with account type
    ''' and level-one code set to 0. The two calls use the overload without the leading True.
    ''' Returns True unless either call raises.
    ''' </summary>
    Public Function gf_SaveExchangeReserves(ByRef sEntityCode As String) As Boolean

        Dim oNewParam As System.Data.SqlClient.SqlParameter
        Dim oNewParam2 As System.Data.SqlClient.SqlParameter
        Dim oNewParam3 As System.Data.SqlClient.SqlParameter
        Dim oNewParam4 As System.Data.SqlClient.SqlParameter
        Dim oNewParam5 As System.Data.SqlClient.SqlParameter
        Dim oNewParam6 As System.Data.SqlClient.SqlParameter
        Dim oNewParam7 As System.Data.SqlClient.SqlParameter
        Dim oNewParam8 As System.Data.SqlClient.SqlParameter
        Dim oNewParam9 As System.Data.SqlClient.SqlParameter
        Dim oNewParam10 As System.Data.SqlClient.SqlParameter

        Try

            oNewParam6 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            oNewParam7 = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            oNewParam8 = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            oNewParam4 = New SqlClient.SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            oNewParam9 = New SqlClient.SqlParameter("@Fin_AccountTypeCode", SqlDbType.Int)
            oNewParam10 = New SqlClient.SqlParameter("@Fin_COA_LevelOne_Code", SqlDbType.Int)
            oNewParam3 = New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            oNewParam5 = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)

            ' @AccSource appears in both procedure calls, so it is built as two separate parameter
            ' objects, one per call.
            oNewParam = New SqlClient.SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            oNewParam2 = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)

            oNewParam6.Value = gCompanyCode
            oNewParam7.Value = 0
            oNewParam8.Value = sEntityCode
            ' The current login id is recorded with the imported account.
            oNewParam5.Value = gLoginId
            oNewParam.Value = "Fin999"
            oNewParam2.Value = "Exchange Reserves"

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, "Finproc_Trx_COAImport_TBInsert", oNewParam6, oNewParam7, _
                                      oNewParam8, oNewParam, oNewParam2, oNewParam5)

            oNewParam9.Value = 0
            oNewParam4.Value = "Fin999"
            oNewParam10.Value = 0
            ' Mapping to gExDiff is what lets gf_TBValidation find this account afterwards.
            oNewParam3.Value = gExDiff

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, "Finproc_Trx_COAMapInsert", oNewParam6, oNewParam7, oNewParam8, oNewParam4, _
                                      oNewParam9, oNewParam10, oNewParam3)

            gf_SaveExchangeReserves = True

        Catch ex As Exception
            gf_SaveExchangeReserves = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    'Validation
    Public Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboSelection As DrateTix.FMerge_LookUp) As Boolean
        ' Checks the form's entity and process-type inputs and marks each failing control on the
        ' ErrorProvider. Every check runs, so several controls can be flagged together; the result
        ' is False if any check failed. Exceptions are caught silently and the value set so far is
        ' returned.
        Try
            'Clear Error Messages
            ErrorProvider.Clear()
            'Initialize Return Value
            gf_Validate = True

            'Check if Entity specified
            If cboEntity.Text = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("SubGroupEntityBlank"))
                gf_Validate = False
            End If

            'Check if Entity exists
            If cboEntity.Text("Fin_Entity_Main_Code") = 0 Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("EnityNotFound"))
                gf_Validate = False
            End If

            'Check if selection is specified
            If cboSelection.Text = "" Then
                ErrorProvider.SetError(cboSelection, clsError.resourcesError.GetString("ChooseProcessType"))
                gf_Validate = False
            End If


        Catch ex As Exception
        End Try
    End Function

    'Check Trial balance Validation    (- Forex Rate )
    Public Function gf_TrialBalanceValidationThird(ByRef dgvTBForex As DrateTix.FMerge_DataGridViewEntry, ByRef txtCurRate As DrateTix.FMerge_NumberBox) As Integer
        ' Compares the rate in column 5 of each account row with the current rate and returns how
        ' many differ, marking each mismatched cell with an error text. Error texts in columns 2
        ' to 5 are cleared first, so earlier marks disappear. An exception returns 1, so callers
        ' still see a nonzero failure count.
        Dim intI As Integer
        Try
            intI = 0
            System.Windows.Forms.Application.DoEvents()
            With dgvTBForex
                ' Clearing runs over every row before checking, so a row that now matches loses
                ' any earlier mark.
                For intRowIndex As Integer = 0 To .RowCount - 1
                    .Rows(intRowIndex).Cells(2).ErrorText = ""
                    .Rows(intRowIndex).Cells(3).ErrorText = ""
                    .Rows(intRowIndex).Cells(4).ErrorText = ""
                    .Rows(intRowIndex).Cells(5).ErrorText = ""
                Next
            End With

            With dgvTBForex
                If .Rows.Count > 0 Then
                    For intRowIndex As Integer = 0 To .Rows.Count - 1
                        Call System.Windows.Forms.Application.DoEvents()
                        ' Only rows whose account cell holds a Tag are checked; blank rows such as
                        ' the new-entry row are skipped.
                        If IsDBNumberNothing((.Rows(intRowIndex).Cells(1).Tag)) <> Nothing Then
                            ' Both sides pass through the same number formatter, so rates that
                            ' format to the same text count as equal even when the raw values
                            ' differ beyond the shown precision.
                            If DrateTix.clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(.Rows(intRowIndex).Cells(5).Value)) <> DrateTix.clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(txtCurRate.Text)) Then
                                .Rows(intRowIndex).Cells(5).ErrorText = clsError.resourcesError.GetString("ImportDiffDispRate")
                                intI = intI + 1
                            End If
                        End If
                    Next
                End If
            End With
            gf_TrialBalanceValidationThird = intI

        Catch ex As Exception
            gf_TrialBalanceValidationThird = 1
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'Retrieve the available disposals
    Public Function gf_RetrieveAvailablePreAcq(ByRef dgvDisposalList As DrateTix.FMerge_DataGridViewEntry, _
                                              ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                              Optional ByRef sType As String = "") As Boolean
        ' Lists the distinct disposals recorded for the selected entity (date, type, description
        ' and journal code) and binds them to the grid with a "Select" checkbox column. sType
        ' "NewDisposal" or "AddDisposal" narrows the list; any other value lists both.
        ' gf_DeleteSelectedPreAcq later reads the Select, Trx_Date, DisposalType and
        ' Fin_JournalCode cells by these names.
        Dim ds As DataSet
        Dim sSQL As String
        Dim dgv As DrateTix.FMerge_DataGridViewEntry
        Dim Selected As DataGridViewCheckBoxColumn

        Try

            ds = New DataSet

            dgvDisposalList.Columns.Clear()
            'To Inserted Selected column into datagrid
            Selected = New DataGridViewCheckBoxColumn
            Selected.HeaderText = "Select"
            Selected.Name = "Select"
            Selected.ThreeState = False
            Selected.ReadOnly = False

            ' The join to M_SystemParameter supplies the display text for each disposal type code.
            sSQL = "SELECT DISTINCT Trx_Date, DisposalType, B.Description, Fin_JournalCode" & _
                            " FROM Trx_Disposal_TBImport A WITH (NOLOCK) INNER JOIN M_SystemParameter B WITH (NOLOCK) ON " & _
                            "A.DisposalType = B.ParameterID WHERE A.GroupCode= @GroupCode AND " & _
                            "ISNULL(A.SubGroupCode, 0) = '0' AND       ISNULL(A.EntityCode, 0)=ISNULL(@EntityCode, 0) "

            If sType = "NewDisposal" Then
                sSQL = sSQL & "AND DisposalType = 'NewDisposal'"

            ElseIf sType = "AddDisposal" Then
                sSQL = sSQL & "AND DisposalType = 'AddDisposal'"

            End If
            ' The entity code comes from the lookup's Fin_Entity_Main_Code column rather than a
            ' string argument.
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, pf_TextParameter("@GroupCode", gCompanyCode), pf_TextParameter("@EntityCode", cboEntity.Text("Fin_Entity_Main_Code")))
            dgv = dgvDisposalList
            dgv.Columns.Clear()
            dgv.DataSource = ds.Tables(0)
            dgv.Refresh()

            dgv.Columns.Add(Selected)
            ' The grid is made editable so the Select boxes can be ticked, while the date and
            ' description columns are locked just below.
            dgv.ReadOnly = False
            ' DisposalType and Fin_JournalCode are hidden but stay in the grid for the delete step
            ' to read.
            dgv.Columns("DisposalType").Visible = False
            dgv.Columns("Fin_JournalCode").Visible = False
            dgv.Columns("Trx_Date").HeaderText = "Date"
            dgv.Columns("Trx_Date").ReadOnly = True
            dgv.Columns("Description").ReadOnly = True
            dgv.AllowUserToAddRows = False
            dgv = Nothing
            gf_RetrieveAvailablePreAcq = True

        Catch ex As Exception
            gf_RetrieveAvailablePreAcq = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Deletes every ticked disposal inside one transaction. For each row it moves the date picker
    ''' to the row's date, sets the checkbox by type, and checks the year lock; a locked row gets an
    ''' error text and the result becomes False, but the loop continues. An open row is audited,
    ''' cleared through gf_ClearDuplicateTB and, for a new disposal, its COA summary is removed and
    ''' the year recalculated. Any failing step rolls everything back and exits.
    ''' </summary>
    Public Function gf_DeleteSelectedPreAcq(ByRef dgvPreAcqList As DrateTix.FMerge_DataGridViewEntry, _
                                        ByVal cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef sEntityCode As String, _
                                        ByRef ProgressBarCOA As System.Windows.Forms.ProgressBar, _
                                        ByRef chkImportPreAcq As System.Windows.Forms.CheckBox, _
                                        ByVal dtDate As System.Windows.Forms.DateTimePicker, ByRef sFormName As String) As Boolean

        Dim PreAcqType, sMessage, sPeriodCode As String
        Dim sYearLock As Boolean

        Try
            gf_DeleteSelectedPreAcq = True
            ' Everything up to the commit after the loop, including each audit trail entry, is
            ' part of this transaction.
            gf_BeginTrans()

            For intCount As Integer = 0 To dgvPreAcqList.Rows.Count - 1
                ' Set on every pass to the row count, so the bar fills by one step per grid row,
                ' ticked or not.
                ProgressBarCOA.Maximum = (dgvPreAcqList.Rows.Count)

                If dgvPreAcqList.Rows(intCount).Cells("Select").Value = True Then
                    ' Writes each ticked row's date into the form's picker, which the year-lock
                    ' check, the audit entry and gf_ClearDuplicateTB then read.
                    dtDate.Value = dgvPreAcqList.Rows(intCount).Cells("Trx_Date").Value
                    PreAcqType = CStr(dgvPreAcqList.Rows(intCount).Cells("DisposalType").Value)
                    If PreAcqType = "NewDisposal" Then
                        chkImportPreAcq.Checked = True
                    Else
                        chkImportPreAcq.Checked = False
                    End If

                    ' Seed value only; the year-lock helper writes the message shown when the
                    ' period is locked.
                    sMessage = "a"
                    sYearLock = False
                    ' True means the period is open; the lock helper can also fill sYearLock and
                    ' sMessage by reference.
                    If gf_ValidateYearLock(dtDate, sYearLock, sMessage) = True Then
                        ' The audit entry is written before the delete and is rolled back with it
                        ' if a later step fails.
                        If gf_AuditTrialInsert(sFormName, PreAcqType, Format(dtDate.Value, "dd MMM yyyy"), "", "", "", "", "", cboEntity.Text.Trim, "", "", "", "", "", "Delete", True, "") = False Then
                            gf_RollbackTrans()
                            gf_DeleteSelectedPreAcq = False
                            gclsError.gf_ErrorHandler("Deletion of records fail", MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
                            Exit Function
                        End If

                        ' The period comes from the row's date; it is passed with the row's type
                        ' and journal code so gf_ClearDuplicateTB uses them instead of looking up
                        ' the stored disposal.
                        sPeriodCode = gf_Period(dtDate.Value)

                        'Check If TB imported for prior current period
                        If gf_ClearDuplicateTB(sEntityCode, dtDate, sPeriodCode, PreAcqType, IsDBNumberNull(dgvPreAcqList.Rows(intCount).Cells("Fin_JournalCode").Value)) = False Then
                            gf_RollbackTrans()
                            gf_DeleteSelectedPreAcq = False
                            Exit Function
                        End If
                        ' Only a new disposal also removes the movement summary and recalculates
                        ' the year; an additional disposal stops after the TB clear.
                        If PreAcqType = "NewDisposal" Then
                            If gf_ClearDuplicateCOASummary(sEntityCode, sPeriodCode) = False Then
                                gf_RollbackTrans()
                                gf_DeleteSelectedPreAcq = False
                                gclsError.gf_ErrorHandler("Deletion of records fail", MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
                                Exit Function
                            End If
                            ' The yearly recalculation is called with 0 as its first and last
                            ' arguments for this entity and period.
                            If pclsWProcessOBTB.gf_CalculateYearly(0, sEntityCode, sPeriodCode, 0) = False Then
                                gf_RollbackTrans()
                                gf_DeleteSelectedPreAcq = False
                                gclsError.gf_ErrorHandler("Deletion of records fail", MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
                                Exit Function
                            End If
                        End If
                    Else
                        ' The locked row keeps its tick and shows why it was skipped; nothing is
                        ' deleted for it.
                        dgvPreAcqList.Rows(intCount).Cells("Select").ErrorText = sMessage
                        gf_DeleteSelectedPreAcq = False
                    End If
                End If
                ProgressBarCOA.Increment(1)
            Next
            ' Commits even when some rows were skipped for year lock, so the rows that could be
            ' deleted stay deleted and the False result reports the skipped ones.
            gf_CommitTrans()
        Catch ex As Exception
            ' Any exception undoes all rows deleted so far in this call.
            gf_RollbackTrans()
            gf_DeleteSelectedPreAcq = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Removes the movement TB summary for the entity and period at group level through
    ''' Movement_TBImport_Delete. Used for new disposals during deletion. True unless the call
    ''' raises.
    ''' </summary>
    Public Function gf_ClearDuplicateCOASummary(ByRef sEntityCode As String, ByRef sPeriodCode As String) As Boolean

        Dim oParam, oParam2, oParam3, oParam4 As System.Data.SqlClient.SqlParameter
        Dim sSql As String
        Try
            oParam = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            oParam2 = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            oParam4 = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            oParam3 = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)

            System.Windows.Forms.Application.DoEvents()
            sSql = "Movement_TBImport_Delete"
            oParam.Value = gCompanyCode
            oParam4.Value = 0
            oParam2.Value = sEntityCode
            oParam3.Value = sPeriodCode
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, oParam, oParam4, oParam2, oParam3)
            gf_ClearDuplicateCOASummary = True
        Catch ex As Exception
            gf_ClearDuplicateCOASummary = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'Initialize Disposal Creation
    Public Function gf_DisposalTBInitialize(ByRef dgvImportedPreAcq As DrateTix.FMerge_DataGridViewEntry, _
                                           ByRef sEntityCode As String, _
                                           ByVal dtDate As System.Windows.Forms.DateTimePicker, _
                                           ByRef sPeriodCode As String, ByVal sImportType As String, ByVal txtPLCurRate As DrateTix.FMerge_NumberBox, ByVal txtCurRate As DrateTix.FMerge_NumberBox) As Boolean

        ' Shows the imported disposal TB for one period, date and type: debit and credit are
        ' summed per account and source account, bound to the grid, and three unbound forex
        ' columns are added and filled by AddForex. Dates are compared as style-106 text on both
        ' sides, so the time part of Trx_Date is ignored. Returns False after an exception.
        Dim dgvTxtColForexRate As DataGridViewTextBoxColumn
        Dim dgvTxtColForexDR As DataGridViewTextBoxColumn
        Dim dgvTxtColForexCR As DataGridViewTextBoxColumn
        Dim sSql As String
        Dim ds As New DataSet
        Try
            ds = New DataSet
            dgvImportedPreAcq.Columns.Clear()

            ' Grouping by AccSource as well as the account gives one row per imported source
            ' account, so one COA account can appear more than once.
            sSql = "SELECT A.Fin_COA_Code, COA_Code, A.Description, " & _
             "SUM(ISNULL(Debit,0)) AS Debit, SUM(ISNULL(Credit,0)) AS Credit, C.AccSource FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN Trx_COAMap B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
             "     INNER JOIN Trx_Disposal_TBImport C WITH (NOLOCK) ON B.AccSource = C.AccSource AND B.EntityCode = C.EntityCode " & _
             "WHERE B.GroupCode = @GroupCode AND       ISNULL(B.EntityCode, 0) = ISNULL(@EntityCode, 0) AND " & _
             "      " & "ISNULL(B.SubGroupCode, 0) = '0' AND A.GroupCode = @GroupCode AND       C.GroupCode = @GroupCode AND " & _
             "      " & "ISNULL(C.EntityCode , 0) = ISNULL(@EntityCode, 0) AND       ISNULL(C.SubGroupCode, 0) = '0' AND Fin_Period_Code=@PeriodCode AND " & _
             "      " & "CONVERT(CHAR(25), Trx_Date, 106)=CONVERT(CHAR(25), CONVERT(DATETIME, @TrxDate), 106) AND " & _
             "      " & "DisposalType=@DisposalType GROUP BY A.Fin_COA_Code, COA_Code, A.Description, C.AccSource"
            ' The date is sent as "dd MMM yyyy" text and converted back to DATETIME in the query
            ' before formatting.
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, pf_TextParameter("@GroupCode", gCompanyCode), pf_TextParameter("@EntityCode", sEntityCode), _
                                                  pf_TextParameter("@PeriodCode", sPeriodCode), pf_TextParameter("@TrxDate", Format(dtDate.Value, "dd MMM yyyy")), _
                                                  pf_TextParameter("@DisposalType", sImportType))


            dgvTxtColForexRate = New DataGridViewTextBoxColumn
            dgvTxtColForexDR = New DataGridViewTextBoxColumn
            dgvTxtColForexCR = New DataGridViewTextBoxColumn

            dgvTxtColForexRate.HeaderText = "Forex Rate"
            dgvTxtColForexRate.Name = "ForexRate"
            dgvTxtColForexDR.HeaderText = "Forex Debit"
            dgvTxtColForexDR.Name = "ForexDebit"
            dgvTxtColForexCR.HeaderText = "Forex Credit"
            dgvTxtColForexCR.Name = "ForexCredit"

            With dgvImportedPreAcq
                .Columns.Clear()
                ' The data columns are bound first and the forex columns appended after them, so
                ' Fin_COA_Code stays the first column, which AddForex reads as Cells(0).
                .DataSource = ds.Tables(0)
                .Refresh()
                With .Columns
                    .Add(dgvTxtColForexRate)
                    .Add(dgvTxtColForexDR)
                    .Add(dgvTxtColForexCR)
                End With
                .Columns("COA_Code").HeaderText = "Account Code"
                .Columns("Description").HeaderText = "Description"
                .Columns("Debit").HeaderText = "TB Debit"
                .Columns("Credit").HeaderText = "TB Credit"
                .Columns("ForexRate").HeaderText = "Exchange Rate"
                .Columns("ForexDebit").HeaderText = "Debit"
                .Columns("ForexCredit").HeaderText = "Credit"

                .Columns("COA_Code").Width = 80
                .Columns("Description").Width = 140
                .Columns("Debit").Width = 70
                .Columns("Credit").Width = 70
                .Columns("ForexRate").Width = 75
                .Columns("ForexDebit").Width = 75
                .Columns("ForexCredit").Width = 90
                ' Hidden, but still present for AddForex and any later reads.
                .Columns("AccSource").Visible = False
                .Columns("Fin_COA_Code").Visible = False
                .Columns("Debit").DefaultCellStyle.Format = FinmergeDecimalFormat
                .Columns("Credit").DefaultCellStyle.Format = FinmergeDecimalFormat

                .Columns("ForexRate").DefaultCellStyle.Format = FinmergeDecimalFormat
                .Columns("ForexRate").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                ' Converted amounts use the integer format, while the TB amounts and the rate use
                ' the decimal format.
                .Columns("ForexDebit").DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns("ForexDebit").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("ForexCredit").DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns("ForexCredit").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .AllowUserToAddRows = False
                ' The grid is made read-only before AddForex writes to it; those writes set cell
                ' values from code.
                .ReadOnly = True
                .Refresh()
            End With


            ' Fills the forex columns after the grid layout is final, because AddForex addresses
            ' them by name.
            Call AddForex(dgvImportedPreAcq, txtPLCurRate, txtCurRate)
            gf_DisposalTBInitialize = True
        Catch ex As Exception
            gf_DisposalTBInitialize = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'Initialize Disposal creation wizard
    Private Function gf_WizardDisposalInitialize(ByRef dgvImportedDisposal As DrateTix.FMerge_DataGridViewEntry) As Boolean
        ' Rebuilds the wizard grid with nine columns at fixed positions that the public overloads
        ' fill by index: account code, description, TB debit, TB credit, rate, converted debit and
        ' credit (read-only), then account type and level-one code (both hidden). Widths come from
        ' header length times a factor; "Account Code" has 12 characters and gets 120. Exceptions
        ' are swallowed and the default False is returned.
        Try
            With dgvImportedDisposal
                .Rows.Clear()
                .Columns.Clear()

                ' The two lookup columns share the Tag "Fin_COA_Code", and the fill code stores
                ' the account id in each cell's Tag.
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 10
                .Columns(0).Name = "Fin_COA_Code"

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 45
                .Columns(1).Name = "Description"

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "TB Debit "
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 18
                .Columns(2).Name = "Forex_Debit"

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "TB Credit"
                ' Width uses column 2's header "TB Debit " (9 characters), so 9 × 16 = 144.
                .Columns(3).Width = Len(.Columns(2).HeaderText) * 16
                .Columns(3).Name = "Forex_Credit"

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Rate"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 20
                .Columns(4).Name = "Rate"

                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Debit "
                ' Also sized from column 2's header: 9 × 11 = 99, the same as the credit column
                ' after it.
                .Columns(5).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(5).Name = "Debit"
                .Columns(5).ReadOnly = True

                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Credit"
                .Columns(6).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(6).Name = "Credit"
                .Columns(6).ReadOnly = True

                .Columns.Insert(7, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(7).HeaderText = "Account Type"
                .Columns(7).Tag = "Type"
                .Columns(7).Width = Len(.Columns(0).HeaderText) * 10
                .Columns(7).Visible = False
                .Columns(7).Name = "Type"

                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(8).HeaderText = "Level One"
                .Columns(8).Tag = "COA_LevelOne_Code"
                .Columns(8).Width = Len(.Columns(0).HeaderText) * 10
                .Columns(8).Visible = False     'Hide the Level One from UI
                .Columns(8).Name = "COA_LevelOne_Code"

            End With

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Resets the wizard grid, then loads rows from one of two sources: with blnType False it
    ''' computes the forex figures now from the given average and closing rates; with blnType True
    ''' it reads stored disposal rows for the entity, type, period and date. sType empty shows all
    ''' accounts; any other value shows only P&amp;L accounts ordered by level-one code. A Nothing
    ''' date leaves the grid empty and returns the default False.
    ''' </summary>
    Public Function gf_WizardDisposalInitialize(ByRef dgvImportedDisposal As DrateTix.FMerge_DataGridViewEntry, _
                                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                ByRef intType As Integer, _
                                                ByRef dtDate As System.Windows.Forms.DateTimePicker, ByRef sImportType As String, _
                                                ByRef CurAvgRate As Double, _
                                                Optional ByRef CurClosingRate As Double = 0, Optional ByRef blnType As Boolean = False, _
                                                Optional ByVal sType As String = "") As Boolean
        Dim ds As New DataSet
        Dim sProcedure As String
        Dim oParam, oParam2, oParam3, oParam4, oParam5 As SqlClient.SqlParameter
        Try
            ds = New DataSet
            sProcedure = "Movement_DisposalTB_EX_Select_ForWizard"
            ' Calls the private overload first so the column indices used below exist.
            gf_WizardDisposalInitialize(dgvImportedDisposal)

            If dtDate Is Nothing Then Exit Function
            If Not blnType Then
                ' The extended forex overload runs the calculation procedure and returns its
                ' result set, or Nothing after an error.
                ds = gf_CalculateForex(cboEntity, CurAvgRate, CurClosingRate, dtDate, intType, sImportType)

            Else
                oParam = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
                oParam2 = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
                oParam3 = New SqlClient.SqlParameter("@sDisposalType", SqlDbType.NVarChar, 100)
                oParam4 = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
                oParam5 = New SqlClient.SqlParameter("@sTrxDate", SqlDbType.NVarChar, 100)
                oParam.Value = gCompanyCode
                ' The entity code is read from the lookup's Fin_Entity_Main_Code column, not from
                ' a string argument.
                oParam2.Value = cboEntity.Text("Fin_Entity_Main_Code")
                oParam3.Value = sImportType
                oParam4.Value = gf_Period(dtDate.Value)
                ' The date goes both as a period code and as "dd MMM yyyy" text to the wizard
                ' select procedure.
                oParam5.Value = Format(dtDate.Value, "dd MMM yyyy")
                ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sProcedure, oParam, oParam2, oParam3, oParam4, oParam5)
            End If

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim dtr As DataRow : Dim drr() As DataRow

                            If sType = "" Then
                                Dim dgrw As System.Windows.Forms.DataGridViewRow

                                ' Appends as many blank rows as the result has; the grid was just
                                ' emptied, so grid row i lines up with data row i.
                                dgvImportedDisposal.Rows.Add(.Rows.Count)
                                For intI As Integer = 0 To .Rows.Count - 1
                                    dtr = .Rows(intI)
                                    dgrw = dgvImportedDisposal.Rows(intI)
                                    dgrw.Cells(0).Value = dtr.Item("COA_Code")
                                    dgrw.Cells(1).Value = dtr.Item("Description")
                                    dgrw.Cells(0).Tag = dtr.Item("Fin_COA_Code")
                                    dgrw.Cells(1).Tag = dtr.Item("Fin_COA_Code")
                                    ' FormatNumber with True for its digit count converts it to
                                    ' -1, which uses the default number of decimals.
                                    dgrw.Cells(2).Value = FormatNumber(dtr.Item("Debit"), True)
                                    dgrw.Cells(3).Value = FormatNumber(dtr.Item("Credit"), True)
                                    dgrw.Cells(4).Value = dtr.Item("Forex_ImportRate")
                                    ' Converted amounts use the integer format, unlike the TB
                                    ' amounts beside them.
                                    dgrw.Cells(5).Value = Format(dtr.Item("Forex_ImportDebit"), FinmergeIntegerFormat)
                                    dgrw.Cells(6).Value = Format(dtr.Item("Forex_ImportCredit"), FinmergeIntegerFormat)
                                    dgrw.Cells(7).Value = dtr.Item("Type")
                                    dgrw.Cells(7).Tag = dtr.Item("Type")
                                    dgrw.Cells(8).Value = dtr.Item("COA_LevelOne_Code")
                                    dgrw.Cells(8).Tag = dtr.Item("COA_LevelOne_Code")

                                Next
                            Else
                                ' DataTable.Select filters to Type 'PL' and sorts by level-one
                                ' code; with no P&L rows the grid stays empty.
                                drr = .Select("Type = 'PL'", "COA_LevelOne_Code")
                                If drr.Length > 0 Then

                                    Dim dgrw As System.Windows.Forms.DataGridViewRow

                                    dgvImportedDisposal.Rows.Add(drr.Length)
                                    For intI As Integer = 0 To drr.Length - 1
                                        dgrw = dgvImportedDisposal.Rows(intI)
                                        dgrw.Cells(0).Value = drr(intI)("COA_Code")
                                        dgrw.Cells(1).Value = drr(intI)("Description")
                                        dgrw.Cells(0).Tag = drr(intI)("Fin_COA_Code")
                                        dgrw.Cells(1).Tag = drr(intI)("Fin_COA_Code")
                                        dgrw.Cells(2).Value = FormatNumber(drr(intI)("Debit"), True)
                                        dgrw.Cells(3).Value = FormatNumber(drr(intI)("Credit"), True)
                                        dgrw.Cells(4).Value = drr(intI)("Forex_ImportRate")
                                        dgrw.Cells(5).Value = Format(drr(intI)("Forex_ImportDebit"), FinmergeIntegerFormat)
                                        dgrw.Cells(6).Value = Format(drr(intI)("Forex_ImportCredit"), FinmergeIntegerFormat)
                                        dgrw.Cells(7).Value = drr(intI)("Type")
                                        dgrw.Cells(7).Tag = drr(intI)("Type")
                                        dgrw.Cells(8).Value = drr(intI)("COA_LevelOne_Code")
                                        dgrw.Cells(8).Tag = drr(intI)("COA_LevelOne_Code")

                                    Next
                                End If
                            End If
                            ' Clears the selection left after filling so no row starts
                            ' highlighted.
                            dgvImportedDisposal.ClearSelection()
                        End If
                    End With
                End If
            End With

            ' Re-enables the new-entry row so users can add accounts by hand after the loaded
            ' ones.
            dgvImportedDisposal.AllowUserToAddRows = True
            gf_WizardDisposalInitialize = True
        Catch ex As Exception
            gf_WizardDisposalInitialize = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Resets the wizard grid and fills it from Movement_ComputationMIExchangeReservePMAcqTB_Wizard
    ''' for the entity, type and period of the given date, using the same column layout as the other
    ''' overloads. A Nothing date returns the default False with the grid empty; an exception
    ''' returns False.
    ''' </summary>
    Public Function gf_WizardDisposalInitialize(ByRef dgvImportedDisposal As DrateTix.FMerge_DataGridViewEntry, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef dtDate As System.Windows.Forms.DateTimePicker, ByRef sImportType As String) As Boolean
        Dim ds As New DataSet
        Dim oParam, oParam3, oParam2, oParam4 As System.Data.SqlClient.SqlParameter
        Dim sProcedure As String
        Try
            ds = New DataSet
            sProcedure = "Movement_ComputationMIExchangeReservePMAcqTB_Wizard"
            gf_WizardDisposalInitialize(dgvImportedDisposal)

            If dtDate Is Nothing Then Exit Function

            oParam = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            oParam2 = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            oParam3 = New SqlClient.SqlParameter("@sDisposalType", SqlDbType.NVarChar, 100)
            oParam4 = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)

            oParam.Value = gCompanyCode
            oParam2.Value = cboEntity.Text("Fin_Entity_Main_Code")
            oParam3.Value = sImportType
            ' Unlike the overload above, only the period is sent, not the date text.
            oParam4.Value = gf_Period(dtDate.Value)

            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sProcedure, oParam, oParam2, oParam3, oParam4)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim dtr As DataRow
                            Dim dgrw As System.Windows.Forms.DataGridViewRow

                            dgvImportedDisposal.Rows.Add(.Rows.Count)
                            For intI As Integer = 0 To .Rows.Count - 1
                                dtr = .Rows(intI)
                                dgrw = dgvImportedDisposal.Rows(intI)
                                dgrw.Cells(0).Value = dtr.Item("COA_Code")
                                dgrw.Cells(1).Value = dtr.Item("Description")
                                dgrw.Cells(0).Tag = dtr.Item("Fin_COA_Code")
                                dgrw.Cells(1).Tag = dtr.Item("Fin_COA_Code")
                                ' The raw value is stored first and then reformatted in place,
                                ' ending as the same formatted text as in the other overload.
                                dgrw.Cells(2).Value = dtr.Item("Debit")
                                dgrw.Cells(2).Value = FormatNumber(dgrw.Cells(2).Value, True)
                                dgrw.Cells(3).Value = dtr.Item("Credit")
                                dgrw.Cells(3).Value = FormatNumber(dgrw.Cells(3).Value, True)
                                dgrw.Cells(4).Value = dtr.Item("Forex_ImportRate")
                                dgrw.Cells(5).Value = Format(dtr.Item("Forex_ImportDebit"), FinmergeIntegerFormat)
                                dgrw.Cells(6).Value = Format(dtr.Item("Forex_ImportCredit"), FinmergeIntegerFormat)
                                dgrw.Cells(7).Value = dtr.Item("Type")
                                dgrw.Cells(7).Tag = dtr.Item("Type")
                                dgrw.Cells(8).Value = dtr.Item("COA_LevelOne_Code")
                                dgrw.Cells(8).Tag = dtr.Item("COA_LevelOne_Code")
                            Next
                            dgvImportedDisposal.ClearSelection()
                        End If
                    End With
                End If
            End With

            dgvImportedDisposal.AllowUserToAddRows = True

            gf_WizardDisposalInitialize = True

        Catch ex As Exception
            gf_WizardDisposalInitialize = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'Initialize Define disposal
    Public Function gf_DisposalTBInitialize(ByVal cboEntity As DrateTix.FMerge_LookUp, ByVal cboSelection As DrateTix.FMerge_LookUp) As Boolean
        ' Configures two lookup controls with connection, query, filter and returned column: the
        ' selection lookup lists each distinct disposal date (as style-106 text) and type for the
        ' group, and the entity lookup lists the group's entities ordered by description. No query
        ' runs here.
        Try

            With cboSelection
                .ConnectionString = strConnection
                .SetQuerry = "SELECT DISTINCT LTRIM(RTRIM(CONVERT(CHAR(25),Trx_Date, 106))) AS Trx_Date, DisposalType, Description " & _
                " FROM Trx_Disposal_TBImport WITH (NOLOCK) INNER JOIN M_SystemParameter WITH (NOLOCK) ON DisposalType = ParameterID "
                ' The group code is concatenated into the filter text as a quoted literal.
                .WhereClause = "WHERE GroupCode= '" & gCompanyCode & "' AND ISNULL(SubGroupCode, 0) = '0'"
                ' The lookup returns the date text, as produced by the CONVERT in the query.
                .ReturnValue = "Trx_Date"
            End With

            With cboEntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK) "
                .WhereClause = "Where Group_Code='" & gCompanyCode & "'"
                .OrderBy = "ORDER BY Description"
                ' The entity lookup returns the description; callers read the code through
                ' Text("Fin_Entity_Main_Code").
                .ReturnValue = "Description"
            End With
            gf_DisposalTBInitialize = True

        Catch ex As Exception
            gf_DisposalTBInitialize = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'Add the exchange diff value
    Private Sub AddForex(ByRef dgvImportedPreAcq As DrateTix.FMerge_DataGridViewEntry, ByVal txtPLCurRate As DrateTix.FMerge_NumberBox, ByVal txtCurRate As DrateTix.FMerge_NumberBox)
        ' Fills the forex rate, debit and credit columns of the disposal TB grid. It loads each
        ' account's type once, matches every row by its Fin_COA_Code in Cells(0), and converts BS
        ' accounts at txtCurRate and PL accounts at txtPLCurRate. Example: a PL row with debit
        ' 1000 and rate 0.75 gets forex debit 750. Rows with no match or another type are left
        ' blank. Errors are reported, not returned.
        Dim dsA As New DataSet
        Dim sSql As String
        Dim rowArray() As DataRow
        Dim intI As Integer
        Try
            ' The group code is concatenated into this query as a quoted literal.
            sSql = "SELECT Fin_COA_Code, Type FROM ListCOA WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "'"
            dsA = gf_ExecuteDataset(sSql)
            With dgvImportedPreAcq
                If .Rows.Count > 0 Then
                    For intI = 0 To .Rows.Count - 1
                        If dsA.Tables.Count > 0 Then
                            If dsA.Tables(0).Rows.Count > 0 Then
                                ' The account id is compared as quoted text inside the DataTable
                                ' filter.
                                rowArray = dsA.Tables(0).Select("Fin_COA_Code = '" & .Rows(intI).Cells(0).Value & "'")
                                If rowArray.Length > 0 Then
                                    If rowArray(0)("Type") = "BS" Then
                                        'Balance sheet items
                                        .Rows(intI).Cells("ForexRate").Value = txtCurRate.Text
                                        ' CDbl converts both the rate text and the TB amount, so
                                        ' text that is not a number raises and the remaining rows
                                        ' stay unfilled.
                                        .Rows(intI).Cells("ForexDebit").Value = CDbl(txtCurRate.Text) * CDbl(.Rows(intI).Cells("Debit").Value)
                                        .Rows(intI).Cells("ForexCredit").Value = CDbl(txtCurRate.Text) * CDbl(.Rows(intI).Cells("Credit").Value)
                                    ElseIf rowArray(0)("Type") = "PL" Then
                                        'P&L items
                                        .Rows(intI).Cells("ForexRate").Value = txtPLCurRate.Text
                                        .Rows(intI).Cells("ForexDebit").Value = CDbl(txtPLCurRate.Text) * CDbl(.Rows(intI).Cells("Debit").Value)
                                        .Rows(intI).Cells("ForexCredit").Value = CDbl(txtPLCurRate.Text) * CDbl(.Rows(intI).Cells("Credit").Value)
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub


    'Generate disposal journal
    Public Function gf_GenerateJournal(ByRef sEntityCode As String, ByRef dtDate As System.Windows.Forms.DateTimePicker, ByRef sPeriodCode As String, ByVal sImportType As String, Optional ByVal sFinJournalCode As String = "") As Boolean
        Dim ds As New DataSet
        Dim sSql As String
        Dim oParam, oParam2, oParam3, oParam4, oParam5, oParam6, oParam7, oParam8 As System.Data.SqlClient.SqlParameter
        Try
            oParam = New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            oParam2 = New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            oParam3 = New SqlClient.SqlParameter("@FinFromPeriod", SqlDbType.Int)
            oParam4 = New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            oParam7 = New SqlClient.SqlParameter("@Trx_Date", SqlDbType.DateTime)
            oParam8 = New SqlClient.SqlParameter("@User_Id", SqlDbType.Int)
            oParam6 = New SqlClient.SqlParameter("@ReverseJournal", SqlDbType.VarChar, 50)

            oParam5 = New SqlClient.SqlParameter("@JournalNo", SqlDbType.VarChar, 50)
            ' Provisional; only a failed write-back or an exception sets False.
            gf_GenerateJournal = True
            sSql = "Movement_Disposal_Journal"
            oParam.Value = gCompanyCode
            oParam2.Value = sEntityCode
            oParam3.Value = sPeriodCode
            oParam4.Value = sPeriodCode
            oParam7.Value = dtDate.Value
            oParam8.Value = gLoginId

            If sFinJournalCode <> "" Then
                oParam6.Value = sFinJournalCode
            Else
                ' 0 is sent when no journal code is given, so a new journal is requested rather
                ' than a reversal.
                oParam6.Value = 0
            End If


            ' The new journal number comes back through this output, which must be marked before
            ' the call.
            oParam5.Direction = ParameterDirection.Output

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, oParam, oParam2, oParam3, oParam4, oParam7, oParam8, oParam6, oParam5)

            ' A null output, or a call made to reverse an existing journal, leaves the disposal
            ' rows unchanged.
            If IsDBNull(oParam5.Value) = False And sFinJournalCode = "" Then
                If gf_UpdateDisposalTrialBalance(sEntityCode, dtDate, sImportType, oParam5.Value) = False Then
                    gf_GenerateJournal = False
                End If
            End If
        Catch ex As Exception
            gf_GenerateJournal = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'Update the disposal trial balance with the journal code
    Public Function gf_UpdateDisposalTrialBalance(ByRef sEntityCode As String, ByVal dtDate As System.Windows.Forms.DateTimePicker, ByVal sImportType As String, ByRef sJournalNo As String) As Boolean
        ' Stamps a journal number onto the disposal TB rows identified by group, entity, sub-group
        ' 0, the period of the picker's date, the date as "dd MMM yyyy" text and the disposal
        ' type, through Finproc_Trx_Disposal_TBImport_Update. True unless the call raises.
        Dim oParam, oParam2, oParam3, oParam4, oParam5, oParam6, oParam7 As SqlClient.SqlParameter
        Dim sSql As String
        Try
            oParam = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            oParam2 = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            oParam5 = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            oParam3 = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            oParam6 = New SqlClient.SqlParameter("@Trx_Date", SqlDbType.NVarChar)
            oParam4 = New SqlClient.SqlParameter("@DisposalType", SqlDbType.NVarChar)
            oParam7 = New SqlClient.SqlParameter("@Fin_JournalCode", SqlDbType.Int)

            gf_UpdateDisposalTrialBalance = True
            sSql = "Finproc_Trx_Disposal_TBImport_Update"
            oParam.Value = gCompanyCode
            oParam5.Value = 0
            oParam2.Value = sEntityCode
            ' The period is derived from the date here, not passed in, so it always matches the
            ' date sent below.
            oParam3.Value = gf_Period(dtDate.Value)
            oParam7.Value = sJournalNo
            oParam4.Value = sImportType
            oParam6.Value = dtDate.Value.ToString("dd MMM yyyy")
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, oParam, oParam5, oParam2, oParam3, oParam6, oParam4, oParam7)

        Catch ex As Exception
            gf_UpdateDisposalTrialBalance = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Function gf_UpdateDisposalTrialBalanceL5L4(ByRef sEntityCode As String, _
                                ByRef dtDate As System.Windows.Forms.DateTimePicker, _
                                ByRef sPeriodCode As String, _
                                ByRef sImportType As String) As Boolean
        ' Runs Finproc_Trx_Disposal_TBImport_UpdateL5L4 for the disposal rows of the given period,
        ' date and type at group level. Unlike gf_UpdateDisposalTrialBalance, it takes the period
        ' from the caller and sends no journal code. True unless the call raises.
        Dim oParam, oParam2, oParam3, oParam4, oParam5, oParam6 As SqlClient.SqlParameter
        Dim sSql As String
        Try
            oParam = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            oParam5 = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            oParam2 = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            oParam3 = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            oParam6 = New SqlClient.SqlParameter("@Trx_Date", SqlDbType.NVarChar)
            oParam4 = New SqlClient.SqlParameter("@DisposalType", SqlDbType.NVarChar)

            gf_UpdateDisposalTrialBalanceL5L4 = True
            sSql = "Finproc_Trx_Disposal_TBImport_UpdateL5L4"
            oParam.Value = gCompanyCode
            oParam5.Value = 0
            oParam2.Value = sEntityCode
            oParam3.Value = sPeriodCode
            oParam4.Value = sImportType
            oParam6.Value = dtDate.Value.ToString("dd MMM yyyy")
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, oParam, oParam5, oParam2, _
                                      oParam3, oParam6, oParam4)

        Catch ex As Exception
            gf_UpdateDisposalTrialBalanceL5L4 = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'Forex Calculation(ExR)
    'Add the exchange diff value
    Public Function gf_CalculateForex(ByRef sEntityCode As String, ByRef sPeriodCode As String, ByVal txtCurRate As DrateTix.FMerge_NumberBox, ByVal txtCurClosingRate As DrateTix.FMerge_NumberBox, ByVal dtDate As System.Windows.Forms.DateTimePicker, ByVal DisposalType As String, Optional ByVal ForexType As String = "") As Boolean
        ' Recomputes exchange reserves for a disposal. A NewDisposal uses
        ' Movement_ExchangedForex_Disposal with sType 0 and the optional ForexType; any other type
        ' uses Movement_ExchangedForex_Disposal_Additional with only the group, entity, period and
        ' two rates. Rates are read from the two text boxes. True unless the call raises.
        Dim sSql As String
        Dim oParam, oParam2, oParam3, oParam4, oParam5, oParam6, oParam7 As System.Data.SqlClient.SqlParameter
        Try
            oParam = New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            oParam2 = New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            oParam3 = New SqlClient.SqlParameter("@FinFromPeriod", SqlDbType.Int)
            oParam4 = New SqlClient.SqlParameter("@ForexClosingRate", SqlDbType.Decimal)
            oParam5 = New SqlClient.SqlParameter("@ForexAverageRate", SqlDbType.Float)
            oParam6 = New SqlClient.SqlParameter("@sType", SqlDbType.Int)
            oParam7 = New SqlClient.SqlParameter("@Forex_Type", SqlDbType.VarChar, 20)

            oParam.Value = gCompanyCode
            oParam2.Value = sEntityCode
            oParam3.Value = sPeriodCode
            ' The closing rate text is converted to Decimal and the average rate to Float when the
            ' command runs.
            oParam4.Value = txtCurClosingRate.Text
            oParam5.Value = txtCurRate.Text

            If DisposalType = "NewDisposal" Then
                sSql = "Movement_ExchangedForex_Disposal"
                oParam6.Value = 0
                oParam7.Value = ForexType
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, oParam, oParam2, oParam3, oParam4, oParam5, oParam6, oParam7)
            Else
                ' The additional-disposal procedure receives only the first five parameters; sType
                ' and Forex_Type are not sent.
                sSql = "Movement_ExchangedForex_Disposal_Additional"
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, oParam, oParam2, oParam3, oParam4, oParam5)
            End If


            gf_CalculateForex = True
        Catch ex As Exception
            gf_CalculateForex = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'Forex Calculation Extended(ExR)
    'Add the exchange diff value
    Public Function gf_CalculateForex(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef CurAvgRate As Double, ByRef CurClosingRate As Double, ByRef dtDate As System.Windows.Forms.DateTimePicker, ByRef intType As Integer, ByRef sImportType As String) As DataSet

        ' Calls Movement_ExchangedForex_Disposal_Extend and returns its result set for the wizard
        ' grid, passing the lookup's entity code, the period and date from the picker, both rates,
        ' intType and the disposal type. On an exception it reports the error and returns Nothing,
        ' which the wizard overload then receives as its data.
        Dim sSql As String
        Dim oParam, oParam2, oParam3, oParam4, oParam5, oParam6, oParam7, oParam8 As System.Data.SqlClient.SqlParameter
        Try
            sSql = "Movement_ExchangedForex_Disposal_Extend"

            oParam = New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            oParam2 = New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            oParam3 = New SqlClient.SqlParameter("@FinFromPeriod", SqlDbType.Int)
            oParam4 = New SqlClient.SqlParameter("@ForexClosingRate", SqlDbType.Decimal)
            oParam5 = New SqlClient.SqlParameter("@ForexAverageRate", SqlDbType.Float)
            oParam6 = New SqlClient.SqlParameter("@sType", SqlDbType.Int)
            oParam7 = New SqlClient.SqlParameter("@sDisposalType", SqlDbType.NVarChar, 50)
            oParam8 = New SqlClient.SqlParameter("@TrxDate", SqlDbType.DateTime)
            oParam.Value = gCompanyCode
            oParam2.Value = cboEntity.Text("Fin_Entity_Main_Code")
            oParam3.Value = gf_Period(dtDate.Value)
            oParam4.Value = CurClosingRate
            oParam5.Value = CurAvgRate
            oParam6.Value = intType
            oParam7.Value = sImportType
            oParam8.Value = dtDate.Value
            Return gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSql, oParam, oParam2, oParam3, oParam4, oParam5, oParam6, oParam7, oParam8)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function

    'Clear the exchange reserve carried forward
    Public Function gf_CalculateForex(ByRef sEntityCode As String, ByRef sPeriodCode As String) As Boolean
        ' Runs Movement_ExchangedForex_Disposal_Clear_TBCF for the entity and period, which
        ' gf_ClearDuplicateTB calls last after deleting a new disposal. The period may be empty
        ' when that disposal had no journal. True unless the call raises.
        Dim sSql As String
        Dim oParam, oParam2, oParam3 As System.Data.SqlClient.SqlParameter
        Try
            'It is used for here to clear up ExR from  Case 1: Disposal is first made for the subsidiary but there is subsequent acquisition of the subsidiary in a later period
            'Get pre acquisition item from ExR
            sSql = "Movement_ExchangedForex_Disposal_Clear_TBCF"
            oParam = New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            oParam2 = New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            oParam3 = New SqlClient.SqlParameter("@FinFromPeriod", SqlDbType.Int)
            oParam.Value = gCompanyCode
            oParam2.Value = sEntityCode
            oParam3.Value = sPeriodCode
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, oParam, oParam2, oParam3)
            gf_CalculateForex = True
        Catch ex As Exception
            gf_CalculateForex = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    'Removing Div JE
    Public Function gf_RemoveDivJE(ByVal cboGroupEntity As DrateTix.FMerge_LookUp, ByRef sEntityCode As String, ByRef Fin_PeriodCode As String) As Boolean
        ' Removes the entity's dividend journal entries for a period through
        ' Movement_TBImport_Dividend_Remove. The group-entity code comes from the lookup when one
        ' is given. True unless the call raises.
        Dim sSql As String
        Dim oParam, oParam2, oParam3, oParam4 As System.Data.SqlClient.SqlParameter

        Try
            gf_RemoveDivJE = True
            sSql = "Movement_TBImport_Dividend_Remove"
            oParam = New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            oParam2 = New SqlClient.SqlParameter("@FinGroupEntity", SqlDbType.Int)
            oParam3 = New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            oParam4 = New SqlClient.SqlParameter("@FinFromPeriod", SqlDbType.Int)

            oParam.Value = gCompanyCode
            If cboGroupEntity Is Nothing Then
                ' A parameter whose Value is Nothing, rather than DBNull.Value, is not sent by
                ' ADO.NET, so the procedure's default for @FinGroupEntity applies.
                oParam2.Value = Nothing
            Else
                oParam2.Value = cboGroupEntity.Text("Fin_Entity_Main_Code")
            End If
            oParam3.Value = sEntityCode
            oParam4.Value = Fin_PeriodCode

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, oParam, oParam2, oParam3, oParam4)

        Catch ex As Exception
            gf_RemoveDivJE = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try


    End Function


    ''' <summary>
    ''' Checks that the disposal's transaction date (the lookup's TrxDate) falls in the right period
    ''' for the configured transaction cycle. In "Year" mode its year must equal the current year
    ''' code; in "Quarter" mode its quarter must equal the quarter of the picker's period; otherwise
    ''' both dates must map to the same period. Example: both dates in period 45 pass. A period
    ''' missing from M_Period passes; an exception returns False with no message.
    ''' </summary>
    Public Function gf_ChecDispCorrectPeriod(ByVal cboEntityInvestInfo As DrateTix.FMerge_LookUp, ByVal dtDate As System.Windows.Forms.DateTimePicker) As Boolean
        Dim sSql, strDate, FinYear, FinQuarter As String
        Dim intPeriod As Integer
        Dim dsDisposal As DataSet
        Try
            gf_ChecDispCorrectPeriod = True
            ' Date.Parse reads the lookup text with the current culture's date rules.
            intPeriod = gf_Period(Date.Parse(cboEntityInvestInfo.Text("TrxDate")))
            If gTransactionYearType = "Year" Then
                FinYear = gf_retrieveCurrentYearCode()
                ' The period code is concatenated into the query as a quoted literal.
                sSql = "SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) WHERE Fin_Period_Code ='" & intPeriod & "'"
                dsDisposal = gf_ExecuteDataset(sSql)
                With dsDisposal.Tables(0)
                    If .Rows.Count > 0 Then
                        ' Both codes pass through IsDBNumberNull before comparing, so the two
                        ' sides are compared as normalised numbers.
                        If clsExtended.IsDBNumberNull(.Rows(0).Item("Fin_Year_Code")) = clsExtended.IsDBNumberNull(FinYear) Then
                            gf_ChecDispCorrectPeriod = True
                        Else
                            gf_ChecDispCorrectPeriod = False
                        End If
                    End If
                End With
            ElseIf gTransactionYearType = "Quarter" Then
                strDate = gf_Period(dtDate.Value)
                ' The quarter is looked up from the picker's period, while the row above is read
                ' for the TrxDate's period.
                FinQuarter = gf_retrieveCurrentQuarterCode(strDate)
                sSql = "SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK) WHERE Fin_Period_Code ='" & intPeriod & "'"
                dsDisposal = gf_ExecuteDataset(sSql)
                With dsDisposal.Tables(0)
                    If .Rows.Count > 0 Then
                        If clsExtended.IsDBNumberNull(.Rows(0).Item("Fin_Quater_Code")) = clsExtended.IsDBNumberNull(FinQuarter) Then
                            gf_ChecDispCorrectPeriod = True
                        Else
                            gf_ChecDispCorrectPeriod = False
                        End If
                    End If
                End With
            Else
                strDate = gf_Period(dtDate.Value)
                ' The Integer period is compared with the String period code, which Visual Basic
                ' converts to a number before comparing.
                If intPeriod = strDate Then
                    gf_ChecDispCorrectPeriod = True
                Else
                    gf_ChecDispCorrectPeriod = False
                End If
            End If

        Catch ex As Exception
            gf_ChecDispCorrectPeriod = False
        End Try
    End Function
    'Check if the imported disposal TB contains the retained earnings account
    Public Function gf_ValidateDispTBExcelFileGotRE(ByRef sEntityCode As String, ByRef sPeriodCode As String, ByRef sImportType As String) As Boolean
        ' Reports whether the imported disposal TB for the entity, period and type contains an
        ' account mapped to the retained earnings COA code gRetainedEarning. True if at least one
        ' row matches; an exception returns False without a message.
        Dim sSql As String
        Dim ds As DataSet
        Try
            gf_ValidateDispTBExcelFileGotRE = False
            sSql = ""
            ds = New DataSet
            ' The join matches group, entity and source account, so only accounts mapped for this
            ' entity count.
            sSql = "SELECT * FROM Trx_Disposal_TBImport A WITH (NOLOCK) INNER JOIN Trx_COAMap B WITH (NOLOCK) ON " & _
                "     " & "A.GroupCode = B.GroupCode And A.EntityCode = B.EntityCode And A.AccSource = B.AccSource " & _
                "WHERE A.GroupCode = @GroupCode AND A.EntityCode = @EntityCode AND       Fin_Period_Code = " & _
                "@PeriodCode AND DisposalType = @DisposalType AND       Fin_COA_Code = @COACode"

            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, pf_TextParameter("@GroupCode", gCompanyCode), pf_TextParameter("@EntityCode", sEntityCode), _
                                                  pf_TextParameter("@PeriodCode", sPeriodCode), pf_TextParameter("@DisposalType", sImportType), _
                                                  pf_TextParameter("@COACode", gRetainedEarning))
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidateDispTBExcelFileGotRE = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateDispTBExcelFileGotRE = False
        End Try
    End Function

    'Build a text parameter for a query condition
    Private Function pf_TextParameter(ByVal sName As String, ByVal oValue As Object) As SqlClient.SqlParameter
        ' Wraps every query value as NVarChar text; conversion to the column type happens in SQL
        ' Server when the query runs.
        Dim oParam As New SqlClient.SqlParameter(sName, SqlDbType.NVarChar)
        ' Concatenating with "" turns a Nothing value into an empty string, so the parameter is
        ' never sent as a missing value.
        oParam.Value = "" & oValue
        Return oParam
    End Function

End Class
