' Imports an externally prepared trial balance for one entity and period and then posts it onward
' through stored procedures, with checks on duplicate imports, the next period, balance and
' rounding. gf_ImportTrialBalanceMultiplePeriod first deletes the existing import rows for the
' group, entity and period. It then writes the account rows to Trx_TBImport, reads them back so
' that per-segment rows can be linked to them by AccSource, and writes the year-to-date segment
' rows. The other methods each pass the same group, entity and period keys to one procedure or
' query and report the result through a Boolean or through the form controls passed in. Every
' query and procedure call is scoped by gCompanyCode, and values placed inside SQL text go through
' pf_SqlText.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix

Partial Public Class clsWProcessTB
    '''*************************************************
    '''*  Name    : gf_ImportTrialBalanceMultiplePeriod
    '''*  Purpose : For Importing Trial Balance from external sources
    '''*************************************************
    ' -------------------------------------------------------------------
    ' PURPOSE: Import Trial Balance from other systems
    ' -------------------------------------------------------------------
    Public Function gf_ImportTrialBalanceMultiplePeriod(ByRef lDSPrevTBImport As DataSet _
                                                        , ByRef sEntityCode As String _
                                                        , ByRef sPeriodCode As String _
                                                        , ByRef iCountSubGrpUpload As Integer _
                                                        , ByRef lDSPrevTBImportSegment As _
                                                        DataSet _
                                                        , ByRef lDSPrevTBImportSegmentYTD _
                                                        As DataSet) As Boolean
        ' Returns True unless a Biz segment cannot be mapped or an exception is thrown. Rows
        ' written before either failure point are not removed by this method, so a partial import
        ' can remain until the next run deletes it.
        Try
            Dim i As Integer
            Dim sSQLCmd As String

            Dim prmGroupCode As SqlParameter
            Dim prmAccSource As SqlParameter
            Dim prmSubGroupCode As SqlParameter
            Dim prmEntityCode As SqlParameter
            Dim prmDebit As SqlParameter
            Dim prmCredit As SqlParameter
            Dim prmPeriodCode As SqlParameter


            'Movement_TBImport
            Dim lDSDetailExit As DataSet
            Dim sSourceTrx As String
            Dim prmSegmentCode As SqlParameter
            Dim prmSegmentType As SqlParameter
            'sub group
            Dim lDSSubGrp As DataSet
            ' Start optimistic; only the unmapped-segment exits and the Catch block turn the
            ' result to False.
            gf_ImportTrialBalanceMultiplePeriod = True

            sSQLCmd = ""
            lDSSubGrp = New DataSet
            lDSDetailExit = New DataSet


            ' These parameter objects are reused for every procedure call below; only their Value
            ' is changed between calls, so each call binds the same instances.
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            prmPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            prmAccSource = New SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            prmDebit = New SqlParameter("@Debit", SqlDbType.Decimal)
            prmCredit = New SqlParameter("@Credit", SqlDbType.Decimal)

            'For Insert as imported only

            Dim prmJournalCode As SqlParameter
            prmJournalCode = New SqlParameter("@Fin_JournalCode", SqlDbType.Int)
            ' Lets the window process pending messages so the form stays responsive during a long
            ' import.
            Application.DoEvents()
            '-- Start, Imported Only, insert to Trx_TBImport
            sSQLCmd = "Finproc_Trx_TBImport_Insert"

            ' sEntityCode and sPeriodCode are strings bound to Int parameters; SqlClient converts
            ' them when the command runs, so a non-numeric value raises an exception that ends in
            ' the Catch block and returns False.
            prmGroupCode.Value = gCompanyCode
            ' Sub group 0 means these rows are written at group level rather than for a specific
            ' sub group.
            prmSubGroupCode.Value = 0
            prmEntityCode.Value = sEntityCode
            prmPeriodCode.Value = sPeriodCode

            prmJournalCode.Value = 0

            ' Deletes the year-to-date segment rows, then the segment rows, then the account rows,
            ' so a re-import of the same entity and period replaces the data instead of adding to
            ' it. Segment rows point at Trx_TBImport rows through their import code, which is why
            ' the account rows are deleted last.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_TBImport_GroupSegmentYTD_Delete", prmGroupCode, prmEntityCode, prmPeriodCode)
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_TBImport_GroupSegment_Delete", prmGroupCode, prmSubGroupCode, prmEntityCode, prmPeriodCode)
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_TBImport_Delete", prmGroupCode, prmSubGroupCode, prmEntityCode, prmPeriodCode)
            gf_ImportTrialBalanceMultiplePeriod = True

            With lDSPrevTBImport.Tables(0)
                sSQLCmd = "Finproc_Trx_TBImport_Insert"
                prmGroupCode.Value = gCompanyCode
                prmSubGroupCode.Value = 0
                prmEntityCode.Value = sEntityCode
                prmPeriodCode.Value = sPeriodCode
                prmJournalCode.Value = 0

                ' One insert per row of the first table of lDSPrevTBImport; an empty table inserts
                ' nothing but the deletes above have still run.
                For i = 0 To .Rows.Count - 1
                    Application.DoEvents()

                    prmAccSource.Value = IsDBStrNull(.Rows(i).Item("AccSource"))
                    prmDebit.Value = IsDBNumberNull(.Rows(i).Item("Debit"))
                    prmCredit.Value = IsDBNumberNull(.Rows(i).Item("Credit"))

                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLCmd, prmGroupCode, prmSubGroupCode, prmEntityCode, prmPeriodCode _
                                              , prmAccSource, prmDebit, prmCredit, prmJournalCode)
                Next
            End With
            '-- End, Imported Only, insert to Trx_TBImport
            Dim prmFin_TBImportTrxCode As SqlParameter
            ' Carries the key of the parent Trx_TBImport row that each segment row belongs to.
            prmFin_TBImportTrxCode = New SqlParameter("@Fin_TBImportTrxCode", SqlDbType.Int)

            prmSegmentType = New SqlParameter("@SegmentType", SqlDbType.NVarChar, 100)
            prmSegmentCode = New SqlParameter("@Fin_SegmentCode", SqlDbType.NVarChar, 100)
            ' Loads the industry list for the group once; pf_ImportSubGroupIndusCode matches Biz
            ' segments against it for both segment passes below.
            sSQLCmd = "SELECT Fin_IndustriesCode, IndustriesCode, Description " _
                        & "FROM M_Industries WITH (NOLOCK) WHERE GroupCode = '" _
                        & pf_SqlText(gCompanyCode) & "'"
            lDSSubGrp = gf_ExecuteDataset(sSQLCmd)

            ' When iCountSubGrpUpload is 0, both segment passes are skipped and only the
            ' account-level rows exist after the import.
            If iCountSubGrpUpload <> 0 Then
                ' Reads back the rows just inserted by the loop above, so this query must run
                ' after that loop; it reuses the entity and period values already set on the
                ' parameters.
                sSQLCmd = "SELECT Fin_TBImport_Trx_Code, AccSource FROM Trx_TBImport WITH (NOLOCK) WHERE GroupCode='" _
                    & pf_SqlText(gCompanyCode) & "' AND " _
                    & "      EntityCode='" & pf_SqlText(prmEntityCode.Value) & "' AND " _
                    & "      Fin_Period_Code='" & pf_SqlText(prmPeriodCode.Value) & "'"
                lDSDetailExit = gf_ExecuteDataset(sSQLCmd)

                'imported segment
                With lDSPrevTBImportSegment.Tables(0)
                    ' An empty segment table leaves only the account rows.
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            Application.DoEvents()
                            '-- Start, Imported Only, insert to Trx_TBImport_GroupSegment
                            sSQLCmd = "Finproc_Trx_TBImport_GroupSegment_Insert"

                            ' The segment type decides where the code comes from. For "Biz" the
                            ' code is resolved from the row's code and description against the
                            ' industry list. Any other type takes Fin_SegmentCode directly from
                            ' the row.
                            prmSegmentType.Value = IsDBStrNull(.Rows(i).Item("SegmentType"))
                            If prmSegmentType.Value = "Biz" Then
                                prmSegmentCode.Value = pf_ImportSubGroupIndusCode(lDSSubGrp, IsDBStrNull(.Rows(i).Item("SegmentCode")), IsDBStrNull(.Rows(i).Item("SegmentDescription")))
                                ' "0" from the lookup means no matching industry. For example, a
                                ' Biz row whose description is not in M_Industries shows this
                                ' message, stops the import and returns False, after the account
                                ' rows and earlier segment rows were already written.
                                If prmSegmentCode.Value = "0" Then
                                    gf_ImportTrialBalanceMultiplePeriod = False
                                    gclsError.gf_ErrorHandler("Business Segment do not define the '" _
                                    & IsDBStrNull(.Rows(i).Item("SegmentDescription")) & "'", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                                    Exit Function
                                End If
                            Else
                                prmSegmentCode.Value = IsDBNumberNull(.Rows(i).Item("Fin_SegmentCode"))
                            End If

                            ' CStr on a DBNull AccSource throws InvalidCastException, which is
                            ' caught below and returns False.
                            sSourceTrx = CStr(.Rows(i).Item("AccSource"))

                            ' Finds the parent row's import code in lDSDetailExit by matching
                            ' AccSource.
                            prmFin_TBImportTrxCode.Value = gf_FinTBImportTrxCode(lDSDetailExit, sSourceTrx)
                            prmDebit.Value = IsDBNumberNull(.Rows(i).Item("Debit"))
                            prmCredit.Value = IsDBNumberNull(.Rows(i).Item("Credit"))

                            ' No group, entity or period is passed here; the segment row is tied
                            ' to its scope only through the parent import code.
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLCmd, prmFin_TBImportTrxCode, prmDebit, prmCredit, prmSegmentType _
                                                      , prmSegmentCode)
                            '-- End, Imported Only, insert to Trx_TBImport_GroupSegment
                        Next
                    End If
                End With
            End If

            'imported segment YTD
            If iCountSubGrpUpload <> 0 Then
                ' The year-to-date pass does not use lDSDetailExit. It passes group, entity,
                ' period and AccSource directly, so it does not depend on the parent codes read
                ' back above.
                With lDSPrevTBImportSegmentYTD.Tables(0)
                    If .Rows.Count > 0 Then
                        sSQLCmd = "Finproc_Trx_TBImport_GroupSegmentYTD_Insert"

                        prmGroupCode.Value = gCompanyCode
                        prmEntityCode.Value = sEntityCode
                        prmPeriodCode.Value = sPeriodCode

                        For i = 0 To .Rows.Count - 1
                            prmAccSource.Value = IsDBStrNull(.Rows(i).Item("AccSource"))
                            prmSegmentType.Value = IsDBStrNull(.Rows(i).Item("SegmentType"))
                            If prmSegmentType.Value = "Biz" Then
                                prmSegmentCode.Value = _
                                pf_ImportSubGroupIndusCode(lDSSubGrp, _
                                IsDBStrNull(.Rows(i).Item("SegmentCode")), _
                                IsDBStrNull(.Rows(i).Item("SegmentDescription")))
                                If prmSegmentCode.Value = "0" Then
                                    gf_ImportTrialBalanceMultiplePeriod = False
                                    ' This message reads the description by column position 6
                                    ' instead of by name, so the column order of the year-to-date
                                    ' table matters here.
                                    gclsError.gf_ErrorHandler("Business Segment do not define the '" _
                                    & IsDBStrNull(.Rows(i).Item(6)) & "'", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                                    Exit Function
                                End If
                            Else
                                prmSegmentCode.Value = IsDBNumberNull(.Rows(i).Item("Fin_SegmentCode"))
                            End If
                            prmDebit.Value = IsDBNumberNull(.Rows(i).Item("Debit"))
                            prmCredit.Value = IsDBNumberNull(.Rows(i).Item("Credit"))

                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLCmd, prmGroupCode, prmEntityCode, prmPeriodCode, prmAccSource _
                                                      , prmDebit, prmCredit, prmSegmentType _
                                                      , prmSegmentCode)
                        Next
                    End If
                End With
            End If
        Catch ex As Exception
            ' Any exception, including a bad cast or a missing table, ends the import with False
            ' after the error is reported.
            gf_ImportTrialBalanceMultiplePeriod = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ' -------------------------------------------------------------------
    ' PURPOSE: UPDATE L5/L4 OF IMPORTED TB
    ' -------------------------------------------------------------------
    Public Function gf_UpdateTrialBalanceL5L4(ByRef sEntityCode As String, ByRef sPeriodCode As String) As Boolean
        ' Runs one update procedure over the imported rows for the group, entity and period at sub
        ' group 0. Returns True unless the call throws.
        Try
            Dim sSQLCmd As String
            Dim prmGroupCode As SqlParameter
            Dim prmSubGroupCode As SqlParameter
            Dim prmEntityCode As SqlParameter
            Dim prmPeriodCode As SqlParameter

            sSQLCmd = ""


            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)

            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)


            gf_UpdateTrialBalanceL5L4 = True

            sSQLCmd = "Finproc_Trx_TBImport_UpdateL5L4"

            prmGroupCode.Value = gCompanyCode
            prmSubGroupCode.Value = 0
            prmEntityCode.Value = sEntityCode
            prmPeriodCode.Value = sPeriodCode


            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLCmd, prmGroupCode, prmSubGroupCode, prmEntityCode, prmPeriodCode)

        Catch ex As Exception
            gf_UpdateTrialBalanceL5L4 = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#Region "PROCEDURES FOR IMPORTING TRIAL BALANCE"
    ' -------------------------------------------------------------------
    ' PURPOSE: TO INSERT/UPDATE TO MOVEMENT_TBIMPORT
    ' -------------------------------------------------------------------
    Public Function gf_InsertTrialBalance(ByRef sEntityCode As String, _
                            ByRef sPeriodCode As String, _
                      ByRef txtCurRate As FMerge_NumberBox, _
                      ByVal txtCurClosingRate As FMerge_NumberBox, _
                      ByRef txtTotalDebit As FMerge_NumberBox, _
                      ByRef txtTotalCredit As FMerge_NumberBox, _
                      ByRef txtDifferences As FMerge_NumberBox) As Boolean

        ' Posts the imported rows through Movement_TBImport using the rates typed on the form,
        ' then shows the totals returned by the procedure. The difference shown is debit minus
        ' credit. For example, returned totals of 1500 and 1450 show 50, formatted as a number.
        Try
            Dim sSQLCmd As String
            Dim prmGroupCode As SqlParameter
            Dim prmEntityCode As SqlParameter
            Dim prmPeriodCode As SqlParameter
            Dim prmSubGroupCode As SqlParameter
            Dim prmExchangeDiff As SqlParameter
            Dim prmCurRate As SqlParameter
            Dim prmCurClosingRate As SqlParameter
            Dim prmFin_TBImport_Return As SqlParameter
            Dim prmTotalDebit As SqlParameter
            Dim prmTotalCredit As SqlParameter

            gf_InsertTrialBalance = True
            sSQLCmd = "Movement_TBImport"

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            prmPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            prmCurRate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            prmExchangeDiff = New SqlParameter("@ExchangeDiff", SqlDbType.Decimal)
            prmCurClosingRate = New SqlParameter("@Forex_ClosingRate", SqlDbType.Decimal)
            prmFin_TBImport_Return = New SqlParameter("@Fin_TBImport_Return", SqlDbType.Int)
            prmTotalDebit = New SqlParameter("@Total_Debit", SqlDbType.Decimal)
            prmTotalCredit = New SqlParameter("@Total_Credit", SqlDbType.Decimal)

            Application.DoEvents()
            prmGroupCode.Value = gCompanyCode
            prmSubGroupCode.Value = 0
            prmEntityCode.Value = sEntityCode
            prmPeriodCode.Value = sPeriodCode
            ' The rate text is bound to a Decimal parameter and converted when the command runs;
            ' text that cannot be converted throws and returns False.
            prmCurRate.Value = txtCurRate.Text
            prmCurClosingRate.Value = txtCurClosingRate.Text
            ' The exchange difference is always sent as 0 from here.
            prmExchangeDiff.Value = 0
            ' These three values are filled by the procedure and read back after the call.
            prmFin_TBImport_Return.Direction = ParameterDirection.Output
            prmTotalDebit.Direction = ParameterDirection.Output
            prmTotalCredit.Direction = ParameterDirection.Output
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLCmd, prmGroupCode, prmSubGroupCode, prmEntityCode, prmPeriodCode, prmCurRate, prmCurClosingRate, prmExchangeDiff _
                                      , prmFin_TBImport_Return, prmTotalDebit, prmTotalCredit)
            ' In FormatNumber(x, True) the True converts to -1 for the decimal-places argument,
            ' which means the regional default number of decimal places is used.
            txtTotalDebit.Text = FormatNumber(IsDBNumberNull(prmTotalDebit.Value), True)
            txtTotalCredit.Text = FormatNumber(IsDBNumberNull(prmTotalCredit.Value), True)
            txtDifferences.Text = FormatNumber(IsDBNumberNull(prmTotalDebit.Value) - IsDBNumberNull(prmTotalCredit.Value), True)
            ' A non-zero return code from the procedure makes the method return False, but the
            ' total boxes above have already been updated with whatever the procedure returned.
            If IsDBNumberNull(prmFin_TBImport_Return.Value) <> 0 Then gf_InsertTrialBalance = False

        Catch ex As Exception
            gf_InsertTrialBalance = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ' -------------------------------------------------------------------
    ' PURPOSE: TO INSERT/UPDATE TO MOVEMENT_TBIMPORT_SEGMENTATION
    ' -------------------------------------------------------------------
    Public Function gf_InsertTrialBalanceSegmentation(ByRef sEntityCode As String, _
                            ByRef sPeriodCode As String, _
                      ByRef txtCurRate As FMerge_NumberBox, _
                      ByRef txtCurClosingRate As FMerge_NumberBox) As Boolean

        ' Passes the same keys and rates as gf_InsertTrialBalance to the segmentation procedure,
        ' with no output values. Returns True unless the call throws.
        Try
            Dim sSQLCmd As String
            Dim prmGroupCode As SqlParameter
            Dim prmEntityCode As SqlParameter
            Dim prmPeriodCode As SqlParameter
            Dim prmSubGroupCode As SqlParameter
            Dim prmExchangeDiff As SqlParameter
            Dim prmCurRate As SqlParameter
            Dim prmCurClosingRate As SqlParameter

            gf_InsertTrialBalanceSegmentation = True
            sSQLCmd = "Movement_TBImport_Segmentation"

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            prmPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            prmCurRate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            prmExchangeDiff = New SqlParameter("@ExchangeDiff", SqlDbType.Decimal)
            prmCurClosingRate = New SqlParameter("@Forex_ClosingRate", SqlDbType.Decimal)

            Application.DoEvents()
            prmGroupCode.Value = gCompanyCode
            prmSubGroupCode.Value = 0
            prmEntityCode.Value = sEntityCode
            prmPeriodCode.Value = sPeriodCode
            prmCurRate.Value = txtCurRate.Text
            prmCurClosingRate.Value = txtCurClosingRate.Text
            prmExchangeDiff.Value = 0
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLCmd, prmGroupCode, prmSubGroupCode, prmEntityCode, prmPeriodCode _
                                       , prmCurRate, prmCurClosingRate, prmExchangeDiff)
        Catch ex As Exception
            gf_InsertTrialBalanceSegmentation = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ' -------------------------------------------------------------------
    ' PURPOSE: TO CHECK IF THE SELECTED DATA FOR TB BEING DUPLICATED OR NOT
    ' -------------------------------------------------------------------
    Public Function gf_CheckDuplicateTB(ByVal cboEntity As FMerge_LookUp, _
                                        ByVal cboPeriod As FMerge_LookUp) As Boolean
        ' True when any Trx_TBImport row exists for the group, entity and period, whatever its sub
        ' group. When no table comes back or an exception is thrown, the function is never
        ' assigned and returns the Boolean default, False.
        Try
            Dim lDSTB As New DataSet
            Dim sSQLCmd As String

            ' ISNULL on the column lets rows with a NULL EntityCode match an entity value of 0.
            sSQLCmd = "SELECT * FROM Trx_TBImport WITH (NOLOCK) WHERE GroupCode='" & pf_SqlText(gCompanyCode) & "' AND " _
                    & "      ISNULL(EntityCode,0)=ISNULL('" _
                    & pf_SqlText(cboEntity.Text("Fin_Entity_Main_Code")) & "',0) AND " _
                    & "      Fin_Period_Code ='" & pf_SqlText(cboPeriod.Text("Fin_Period_Code")) & "'"

            lDSTB = gf_ExecuteDataset(sSQLCmd)


            With lDSTB
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        gf_CheckDuplicateTB = True
                    Else
                        gf_CheckDuplicateTB = False
                    End If
                End If
            End With
            lDSTB = Nothing
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function
    'Check Next Period Exits
    Public Function gf_VerifyNextPeriodExits(ByRef cboSubGroup As FMerge_LookUp, ByVal cboEntity As FMerge_LookUp, _
                                             ByVal cboPeriod As FMerge_LookUp) As Boolean

        ' True means the next period of the current fiscal year already has an import for this
        ' entity. True is also returned when the next period cannot be read, so
        ' the caller treats both cases as blocking.
        Try
            ' An exception returns False, so, unlike the empty-result cases, a failed query does
            ' not block the caller.
            Dim lDSPeriod As New DataSet
            Dim lDSPeriodImport As New DataSet
            Dim sSQLCmd As String
            Dim lDtPeriod As DataTable

            ' Picks the lowest period code above the selected one within gCurrentYear, which is
            ' the period that immediately follows it despite the column alias. An aggregate
            ' without GROUP BY returns one row even when no later period exists, with a NULL value
            ' in that case.
            sSQLCmd = "SELECT Min(Fin_Period_Code) AS MaxFinPeriodCode " _
                 & "FROM M_Period A WITH (NOLOCK) " _
                 & "INNER JOIN M_Year B WITH (NOLOCK) ON B.Fin_Year_Code = A.Fin_Year_Code " _
                 & "WHERE A.GroupCode='" _
                 & pf_SqlText(gCompanyCode) _
                 & "' AND B.GroupCode='" _
                 & pf_SqlText(gCompanyCode) _
                 & "' AND " _
                 & "      B.FiscalYear='" _
                 & pf_SqlText(gCurrentYear) _
                 & "' AND A.Fin_Period_Code>'" _
                 & pf_SqlText(cboPeriod.Text("Fin_Period_Code")) & "'"

            lDSPeriod = gf_ExecuteDataset(sSQLCmd)

            With lDSPeriod
                If .Tables.Count > 0 Then
                    lDtPeriod = .Tables(0)
                    If lDtPeriod.Rows.Count > 0 Then
                        ' Unlike gf_CheckDuplicateTB, this check only counts rows whose sub group
                        ' is 0 or NULL.
                        sSQLCmd = "SELECT * FROM Trx_TBImport WITH (NOLOCK) WHERE GroupCode='" _
                        & pf_SqlText(gCompanyCode) & "'AND " _
                        & "      ISNULL(EntityCode,0)=ISNULL('" _
                        & pf_SqlText(cboEntity.Text("Fin_Entity_Main_Code")) & "',0) AND " _
                        & "      ISNULL(SubGroupCode,0)=0 AND " _
                        & "      Fin_Period_Code ='" _
                        & pf_SqlText(lDtPeriod.Rows(0).Item("MaxFinPeriodCode")) & "'"

                        lDSPeriodImport = gf_ExecuteDataset(sSQLCmd)

                        If lDSPeriodImport.Tables.Count > 0 Then
                            If lDSPeriodImport.Tables(0).Rows.Count > 0 Then
                                gf_VerifyNextPeriodExits = True
                            Else
                                gf_VerifyNextPeriodExits = False
                            End If
                        Else
                            gf_VerifyNextPeriodExits = False
                        End If
                    Else
                        gf_VerifyNextPeriodExits = True
                    End If
                    ' Releases the local reference; it has no effect on the result.
                    lDtPeriod = Nothing
                Else
                    gf_VerifyNextPeriodExits = True
                End If
            End With
            lDSPeriod = Nothing

        Catch ex As Exception
            gf_VerifyNextPeriodExits = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ' -------------------------------------------------------------------
    ' PURPOSE : TO VALIDATE IMPORTED TB TOTAL DEBIT AND TOTAL CREDIT
    ' -------------------------------------------------------------------
    Public Function ValidationImportTB(ByRef sEntityCode As String, _
                            ByRef sPeriodCode As String) As Boolean
        ' Returns True only when the procedure sets its output bit to true. Otherwise, and on any
        ' exception, it returns False.
        Try
            Dim sSQLCmd As String = "Movement_ImportedTB_Balance_Validation"
            Dim prmGroupCode As SqlParameter
            Dim prmSubGroupCode As SqlParameter
            Dim prmEntityCode As SqlParameter
            Dim prmPeriodCode As SqlParameter
            Dim prmValidation As SqlParameter

            ' These parameter names use a different prefix style from the other procedures in this
            ' class and must match the names declared by Movement_ImportedTB_Balance_Validation.
            prmGroupCode = New SqlParameter("@sGroupCode", SqlDbType.Int)
            prmSubGroupCode = New SqlParameter("@sSubGroupCode", SqlDbType.Int)

            prmEntityCode = New SqlParameter("@sEntityCode", SqlDbType.Int)
            prmPeriodCode = New SqlParameter("@sPeriodCode", SqlDbType.Int)
            prmValidation = New SqlParameter("@bValidation", SqlDbType.Bit)

            ValidationImportTB = False
            Application.DoEvents()
            prmGroupCode.Value = gCompanyCode
            prmSubGroupCode.Value = 0
            prmEntityCode.Value = sEntityCode
            prmPeriodCode.Value = sPeriodCode
            ' The bit is produced by the procedure; no input value is sent for it.
            prmValidation.Direction = ParameterDirection.Output

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLCmd, prmGroupCode, prmSubGroupCode, prmEntityCode, prmPeriodCode _
                                      , prmValidation)

            If prmValidation.Value = True Then
                ValidationImportTB = True
            Else
                ValidationImportTB = False
            End If

        Catch ex As Exception
            ValidationImportTB = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region
    ' -------------------------------------------------------------------------
    ' PURPOSE : to Recalculate debit and credit
    ' -------------------------------------------------------------------------
    Public Function gf_RecalculateDbCr(ByRef dgvImportedTB As FMerge_DataGridViewEntry, _
                            ByVal txtTotalDebit As FMerge_NumberBox, _
                            ByVal txtTotalCredit As FMerge_NumberBox, _
                            ByVal txtDifferences As FMerge_NumberBox) As Boolean

        ' Totals the debit and credit columns of the grid by adding each cell to the Text of the
        ' total box. With Option Strict off, the text is converted to a number, summed, and
        ' written back on each row. For example, rows 100 and 250.5 take the debit box from 0 to
        ' 100 to 350.5 before formatting. The differences box is not changed here, and the method
        ' always returns True.
        Dim lCounter As Integer

        txtTotalDebit.Text = 0
        txtTotalCredit.Text = 0
        If dgvImportedTB.RowCount > 0 Then
            For lCounter = 0 To dgvImportedTB.RowCount - 1
                ' IsDBNumberNull is applied to each cell value before it is added, so empty cells
                ' are passed through that helper rather than added directly.
                txtTotalDebit.Text = txtTotalDebit.Text + IsDBNumberNull(dgvImportedTB.Rows(lCounter).Cells("Forex_ImportDebit").Value)
                txtTotalCredit.Text = txtTotalCredit.Text + IsDBNumberNull(dgvImportedTB.Rows(lCounter).Cells("Forex_ImportCredit").Value)
            Next
        End If

        ' True as the decimal-places argument converts to -1, so the regional default number of
        ' decimal places is used.
        txtTotalDebit.Text = FormatNumber(txtTotalDebit.Text, True)
        txtTotalCredit.Text = FormatNumber(txtTotalCredit.Text, True)
        gf_RecalculateDbCr = True
    End Function

    ''' <summary>
    ''' Writes the rounding total returned by Movement_RoundingDifferences into txtRoundDiff. There
    ''' is no Try block, so exceptions go to the caller. The return value is never assigned, so the
    ''' function returns the Boolean default, False.
    ''' </summary>
    Public Function gf_CalculateRoundDiff(sEntityCode As String, Fin_Period_Code As String, ByRef txtRoundDiff As FMerge_NumberBox) As Boolean
        Dim prmGroupCode As SqlParameter
        Dim prmEntityCode As SqlParameter
        Dim prmFin_Period_Code As SqlParameter
        Dim prmTotalRound As SqlParameter
        prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
        prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
        ' This procedure takes the period as @Fin_Period, not @Fin_Period_Code as the other
        ' procedures here do.
        prmFin_Period_Code = New SqlParameter("@Fin_Period", SqlDbType.Int)
        ' Declared as Float, unlike the Decimal totals elsewhere in this class, and read back only
        ' as an output.
        prmTotalRound = New SqlParameter("@TotalRound", SqlDbType.Float)
        prmGroupCode.Value = gCompanyCode
        prmEntityCode.Value = sEntityCode
        prmFin_Period_Code.Value = Fin_Period_Code
        prmTotalRound.Direction = ParameterDirection.Output
        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Movement_RoundingDifferences", prmGroupCode, prmEntityCode, prmFin_Period_Code, prmTotalRound)
        txtRoundDiff.Text = IsDBNumberNull(prmTotalRound.Value)
    End Function

    ' -------------------------------------------------------------------------
    ' PURPOSE : to quote a value for use inside a SQL string literal
    ' -------------------------------------------------------------------------
    Private Function pf_SqlText(ByVal oValue As Object) As String
        ' Concatenating with "" turns Nothing into an empty string and any other value into its
        ' text; each single quote is then doubled, so ab'c becomes ab''c inside the quoted literal
        ' of the queries built above.
        Dim sValue As String = "" & oValue
        Return sValue.Replace("'", "''")
    End Function
End Class
