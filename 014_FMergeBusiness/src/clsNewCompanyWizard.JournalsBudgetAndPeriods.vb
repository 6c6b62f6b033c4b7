' Sets up the default finance data for a new company group: journal number prefixes, two budget
' plans, and a fiscal year split into quarters and monthly periods. Each routine fills SqlClient
' parameters, hands them to clsConnection.gf_ExecuteStoredProcedure, and reports any exception
' through gclsError instead of throwing. Fiscal setup runs in a fixed order. pf_CreateSystemPeriod
' first builds an in-memory quarter grid and a period grid from the wizard's date pickers. It then
' saves the year, takes the year code the database returns, and only after that saves each period
' tagged with its quarter.
Imports System.Windows.Forms

Partial Public Class clsNewCompanyWizard
    Inherits clsData
#Region "Journal Prefix Master"
    Private Function pf_CreateNewJournalDisposal(ByRef sGroupCode As String, ByRef txtJournalPrefix As DrateTix.FMerge_TextBox, ByRef txtRunningNo As DrateTix.FMerge_NumberBox) As Boolean
        Try
            Dim prmFin_Journal_Code As SqlClient.SqlParameter
            Dim prmGroupCode As SqlClient.SqlParameter
            Dim prmPrefix As SqlClient.SqlParameter
            Dim prmRunningNo As SqlClient.SqlParameter
            Dim prmTypeJournal As SqlClient.SqlParameter
            Dim prmLoginID As SqlClient.SqlParameter
            Dim prmReturn As SqlClient.SqlParameter
            Dim sProc As String
            prmFin_Journal_Code = New SqlClient.SqlParameter("@Fin_JournalMaster_Code", SqlDbType.NVarChar, 20)
            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
            prmPrefix = New SqlClient.SqlParameter("@Prefix", SqlDbType.NVarChar, 20)
            prmRunningNo = New SqlClient.SqlParameter("@RunningNo", SqlDbType.Int)
            prmTypeJournal = New SqlClient.SqlParameter("@TypeJournal", SqlDbType.NVarChar, 20)
            prmLoginID = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            prmReturn = New SqlClient.SqlParameter("@Fin_JournalMaster_CodeReturn", SqlDbType.NVarChar, 20)

            sProc = "Finproc_M_JournalMasterInsert"
            ' Marked as output so the procedure can hand back the generated code; the value is
            ' never read here, and the same object goes to every call.
            prmReturn.Direction = ParameterDirection.Output
            prmFin_Journal_Code.Value = 0
            prmGroupCode.Value = sGroupCode
            prmPrefix.Value = "DIS"
            ' A blank running number is written back to the textbox as 0 before conversion. Any
            ' other non-numeric text makes CInt throw, so the method returns False before any
            ' insert.
            If txtRunningNo.Text = "" Then txtRunningNo.Text = 0
            prmRunningNo.Value = CInt(txtRunningNo.Text)
            prmTypeJournal.Value = "JournalDis"
            prmLoginID.Value = gLoginId
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProc, prmFin_Journal_Code, prmGroupCode, prmPrefix, prmRunningNo, prmTypeJournal, prmLoginID, prmReturn)

            ' From here on only the prefix and journal type change; group, running number and
            ' login stay as set above for every remaining insert.
            prmPrefix.Value = "DISS"
            prmTypeJournal.Value = "JournalDisSeg"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProc, prmFin_Journal_Code, prmGroupCode, prmPrefix, prmRunningNo, prmTypeJournal, prmLoginID, prmReturn)

            prmPrefix.Value = "JEX"
            prmTypeJournal.Value = "JournalEx"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProc, prmFin_Journal_Code, prmGroupCode, prmPrefix, prmRunningNo, prmTypeJournal, prmLoginID, prmReturn)

            prmPrefix.Value = "DIV"
            prmTypeJournal.Value = "JournalDiv"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProc, prmFin_Journal_Code, prmGroupCode, prmPrefix, prmRunningNo, prmTypeJournal, prmLoginID, prmReturn)

            prmPrefix.Value = "SJE"
            prmTypeJournal.Value = "JournalSegment"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProc, prmFin_Journal_Code, prmGroupCode, prmPrefix, prmRunningNo, prmTypeJournal, prmLoginID, prmReturn)

            prmPrefix.Value = "TBJE"
            prmTypeJournal.Value = "JournalAudit"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProc, prmFin_Journal_Code, prmGroupCode, prmPrefix, prmRunningNo, prmTypeJournal, prmLoginID, prmReturn)

            prmPrefix.Value = "OCI"
            prmTypeJournal.Value = "JournalCOI"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProc, prmFin_Journal_Code, prmGroupCode, prmPrefix, prmRunningNo, prmTypeJournal, prmLoginID, prmReturn)

            prmPrefix.Value = "OCIMI"
            prmTypeJournal.Value = "JournalOCIMi"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProc, prmFin_Journal_Code, prmGroupCode, prmPrefix, prmRunningNo, prmTypeJournal, prmLoginID, prmReturn)

            prmPrefix.Value = "JEX2"
            prmTypeJournal.Value = "JournalEx2"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProc, prmFin_Journal_Code, prmGroupCode, prmPrefix, prmRunningNo, prmTypeJournal, prmLoginID, prmReturn)

            prmPrefix.Value = "RCJE"
            prmTypeJournal.Value = "JournalAuto"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProc, prmFin_Journal_Code, prmGroupCode, prmPrefix, prmRunningNo, prmTypeJournal, prmLoginID, prmReturn)


            prmPrefix.Value = "BJEX"
            prmTypeJournal.Value = "BudgetJournalEx"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProc, prmFin_Journal_Code, prmGroupCode, prmPrefix, prmRunningNo, prmTypeJournal, prmLoginID, prmReturn)

            prmPrefix.Value = "BJEX2"
            prmTypeJournal.Value = "BudgetJournalEx2"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProc, prmFin_Journal_Code, prmGroupCode, prmPrefix, prmRunningNo, prmTypeJournal, prmLoginID, prmReturn)

            prmPrefix.Value = "BJE"
            prmTypeJournal.Value = "BudgetJournalAdj"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProc, prmFin_Journal_Code, prmGroupCode, prmPrefix, prmRunningNo, prmTypeJournal, prmLoginID, prmReturn)

            prmPrefix.Value = "RBJE"
            prmTypeJournal.Value = "BudgetJournalAuto"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProc, prmFin_Journal_Code, prmGroupCode, prmPrefix, prmRunningNo, prmTypeJournal, prmLoginID, prmReturn)

            prmPrefix.Value = "NTJE"
            prmTypeJournal.Value = "JounalNTFSV2"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProc, prmFin_Journal_Code, prmGroupCode, prmPrefix, prmRunningNo, prmTypeJournal, prmLoginID, prmReturn)

            prmPrefix.Value = "NTVE"
            prmTypeJournal.Value = "JounalNTFS-VPV2"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProc, prmFin_Journal_Code, prmGroupCode, prmPrefix, prmRunningNo, prmTypeJournal, prmLoginID, prmReturn)

            prmPrefix.Value = "NTGE"
            prmTypeJournal.Value = "JournalNTFSGrpJrV2"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProc, prmFin_Journal_Code, prmGroupCode, prmPrefix, prmRunningNo, prmTypeJournal, prmLoginID, prmReturn)

            prmPrefix.Value = "STK"
            prmTypeJournal.Value = "SOPLInvtAdj"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProc, prmFin_Journal_Code, prmGroupCode, prmPrefix, prmRunningNo, prmTypeJournal, prmLoginID, prmReturn)
            ' True is reached only when all 18 calls completed without an exception.
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
#End Region
#Region "Budget"
    ''' <summary>
    ''' Adds the two default budget plans, a final plan and a forecast, through
    ''' Finproc_M_BudgetPlanInsert. It reuses one parameter set and changes only the code,
    ''' description and type between the two calls.
    ''' </summary>
    Private Function pf_CreateDefaultBudget(ByRef sGroupCode As String) As Boolean
        Try
            Dim prmBudgetCode As SqlClient.SqlParameter
            Dim prmGroupCode As SqlClient.SqlParameter
            Dim prmCode As SqlClient.SqlParameter
            Dim prmDescription As SqlClient.SqlParameter
            Dim prmLoginID As SqlClient.SqlParameter
            Dim prmBudgetType As SqlClient.SqlParameter
            Dim prmReturn As SqlClient.SqlParameter
            Dim sProc As String

            prmBudgetCode = New SqlClient.SqlParameter("@Fin_BudgetPlan_Code", SqlDbType.Int)
            ' Unlike the other routines here, the group code goes out as Int, so sGroupCode must
            ' hold text that converts to an integer when the command runs.
            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmCode = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            prmDescription = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar)
            prmLoginID = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            prmBudgetType = New SqlClient.SqlParameter("@BudgetType", SqlDbType.NVarChar)
            prmReturn = New SqlClient.SqlParameter("@Fin_BudgetPlan_CodeReturn", SqlDbType.Int)

            sProc = "Finproc_M_BudgetPlanInsert"
            prmReturn.Direction = ParameterDirection.Output
            prmBudgetCode.Value = 0
            prmGroupCode.Value = sGroupCode
            prmLoginID.Value = gLoginId
            prmCode.Value = "Finalplan"
            prmDescription.Value = "Final plan"
            prmBudgetType.Value = "FinalPlan"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProc, prmBudgetCode, prmGroupCode, prmCode, prmDescription, prmBudgetType, prmLoginID, prmReturn)

            prmCode.Value = "Forecast"
            prmDescription.Value = "Forecast"
            prmBudgetType.Value = "Forecast"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProc, prmBudgetCode, prmGroupCode, prmCode, prmDescription, prmBudgetType, prmLoginID, prmReturn)

            ' True means both inserts ran without an exception.
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
#End Region
#Region "Fiscal Year/Period"
    ''' <summary>
    ''' Creates the fiscal year and its periods for the group. Each stage runs only after the
    ''' previous one succeeded: quarter grid, period grid, year insert, then period inserts. A
    ''' failure therefore stops before anything later is written. The grids are created here, never
    ''' shown, and serve only to carry computed ranges to pf_SaveFinancialPeriod.
    ''' </summary>
    Private Function pf_CreateSystemPeriod(ByRef sGroupCode As String, ByRef txtFiscalYear As DrateTix.FMerge_TextBox, ByRef dtpStartDate As DateTimePicker, ByRef dtpEndDate As DateTimePicker, ByRef cboQuater As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim dgvQuater As New DrateTix.FMerge_DataGridView
            Dim dgvPeriod As New DrateTix.FMerge_DataGridView
            Dim sFiscalYearCode As String = ""
            If pf_CreateQuater(dgvQuater, dtpStartDate, dtpEndDate, cboQuater) Then
                If pf_CreatePeriod(dgvPeriod, dtpStartDate, dtpEndDate) = True Then
                    If pf_SaveFinancialYear(sGroupCode, sFiscalYearCode, txtFiscalYear, dtpStartDate, dtpEndDate) = True Then
                        ' pf_SaveFinancialYear fills sFiscalYearCode through ByRef, and every
                        ' period row needs that year code, so an empty code stops here.
                        If sFiscalYearCode <> "" Then
                            If pf_SaveFinancialPeriod(sGroupCode, sFiscalYearCode, dgvQuater, dgvPeriod) = True Then
                                Return True
                            Else
                                Return False
                            End If
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            ' No Return follows the handler, so after an exception the function ends and yields
            ' False, the default Boolean value.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Inserts the fiscal year with the wizard's name and date range and its lock flag off. The
    ''' code the procedure generates is passed back through the ByRef sFiscalYearCode. When the
    ''' output comes back empty, sFiscalYearCode stays unchanged and the result is False.
    ''' </summary>
    Private Function pf_SaveFinancialYear(ByRef sGroupCode As String, ByRef sFiscalYearCode As String, ByRef txtFiscalYear As DrateTix.FMerge_TextBox, ByRef dtpStartDate As DateTimePicker, ByRef dtpEndDate As DateTimePicker) As Boolean
        Try
            Dim prmYearCode As SqlClient.SqlParameter
            Dim prmGroupCode As SqlClient.SqlParameter
            Dim prmFiscalYear As SqlClient.SqlParameter
            Dim prmStartDate As SqlClient.SqlParameter
            Dim prmEndDate As SqlClient.SqlParameter
            Dim prmLockYear As SqlClient.SqlParameter
            Dim prmLoginID As SqlClient.SqlParameter
            Dim prmReturn As SqlClient.SqlParameter
            Dim sProc As String

            prmYearCode = New SqlClient.SqlParameter("@Fin_Year_Code", SqlDbType.NVarChar, 20)
            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
            prmFiscalYear = New SqlClient.SqlParameter("@FiscalYear", SqlDbType.NVarChar, 20)
            prmStartDate = New SqlClient.SqlParameter("@StartDate", SqlDbType.DateTime)
            prmEndDate = New SqlClient.SqlParameter("@EndDate", SqlDbType.DateTime)
            prmLockYear = New SqlClient.SqlParameter("@YearLock", SqlDbType.Bit)
            prmLoginID = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            prmReturn = New SqlClient.SqlParameter("@FinYearCodeReturn", SqlDbType.NVarChar, 20)

            sProc = "Finproc_M_YearInsert"
            prmYearCode.Value = 0
            prmGroupCode.Value = sGroupCode
            prmFiscalYear.Value = txtFiscalYear.Text
            prmStartDate.Value = dtpStartDate.Value
            prmEndDate.Value = dtpEndDate.Value
            prmLockYear.Value = False
            prmLoginID.Value = gLoginId
            prmReturn.Direction = ParameterDirection.Output
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProc, prmYearCode, prmGroupCode, prmFiscalYear, prmStartDate, prmEndDate, prmLockYear, prmLoginID, prmReturn)

            ' Only the output parameter decides success; an empty code counts as a failed insert
            ' even though no exception occurred.
            If prmReturn.Value <> "" Then
                sFiscalYearCode = CStr(prmReturn.Value)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Saves each period row against the quarter that covers it. Quarter rows hold their code in
    ''' cell 0 and the last period number they cover in cell 2. Period rows hold the period number
    ''' in cell 1 and the start and end dates in cells 2 and 3. Both grids must be in ascending
    ''' order, as pf_CreateQuater and pf_CreatePeriod build them.
    ''' </summary>
    Private Function pf_SaveFinancialPeriod(ByRef sGroupCode As String, ByRef sFiscalYearCode As String, ByRef dgvQuater As DrateTix.FMerge_DataGridView, ByRef dgvPeriod As DrateTix.FMerge_DataGridView) As Boolean
        Try
            Dim prmGroupCode As SqlClient.SqlParameter
            Dim prmPeriodCode As SqlClient.SqlParameter
            Dim prmQuaterCode As SqlClient.SqlParameter
            Dim prmYearCode As SqlClient.SqlParameter
            Dim prmFiscalPeriod As SqlClient.SqlParameter
            Dim prmStartDate As SqlClient.SqlParameter
            Dim prmEndDate As SqlClient.SqlParameter
            Dim iPeriodCode As Integer
            Dim sProc As String
            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
            prmPeriodCode = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.NVarChar, 20)
            prmQuaterCode = New SqlClient.SqlParameter("@Fin_Quater_Code", SqlDbType.NVarChar, 20)
            prmYearCode = New SqlClient.SqlParameter("@Fin_Year_Code", SqlDbType.NVarChar, 20)
            prmFiscalPeriod = New SqlClient.SqlParameter("@FiscalPeriod", SqlDbType.NVarChar, 20)
            prmStartDate = New SqlClient.SqlParameter("@StartDate", SqlDbType.DateTime)
            prmEndDate = New SqlClient.SqlParameter("@EndDate", SqlDbType.DateTime)

            ' iPeriodCode counts saved periods and marks the row where the next quarter's scan
            ' begins, so a period saved under one quarter is not saved again under a later one.
            iPeriodCode = 0
            sProc = "Finproc_M_PeriodInsert"
            prmYearCode.Value = sFiscalYearCode
            prmGroupCode.Value = sGroupCode
            For i As Integer = 0 To dgvQuater.Rows.Count - 1
                prmQuaterCode.Value = dgvQuater.Rows(i).Cells(0).Value
                ' Example with 12 periods and quarter bounds 3, 6, 9, 12: quarter 1 saves rows 0
                ' to 2 and leaves iPeriodCode at 3. Quarter 2 scans from row 3, saves periods 4 to
                ' 6, and skips rows 6 to 11 because their numbers exceed 6.
                For Row As Integer = iPeriodCode To dgvPeriod.Rows.Count - 1
                    If CInt(dgvPeriod.Rows(Row).Cells(1).Value) <= CInt(dgvQuater.Rows(i).Cells(2).Value) Then
                        prmFiscalPeriod.Value = dgvPeriod.Rows(Row).Cells(1).Value
                        prmStartDate.Value = dgvPeriod.Rows(Row).Cells(2).Value
                        prmEndDate.Value = dgvPeriod.Rows(Row).Cells(3).Value
                        ' The year and group parameters were set once before the loops; only the
                        ' quarter code and the period values change per call.
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProc, prmQuaterCode, prmYearCode, prmGroupCode, prmFiscalPeriod, prmStartDate, prmEndDate)
                        iPeriodCode += 1
                    End If
                Next
            Next
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Fills dgvQuater with one row per quarter: cell 0 is the quarter number from 1, cell 1 the
    ''' first period number in it, and cell 2 the last. Months are shared evenly, and any remainder
    ''' goes to the last quarter. The function has no declared return type, so its True or False
    ''' comes back as Object, which the caller's If still evaluates.
    ''' </summary>
    Private Function pf_CreateQuater(ByRef dgvQuater As DrateTix.FMerge_DataGridView, ByRef dtpStartDate As DateTimePicker, ByRef dtpEndDate As DateTimePicker, ByRef cboQuater As DrateTix.FMerge_LookUp)
        Try
            Dim iQuater As Integer
            Dim iPeriod, iRemainder As Integer
            Dim iMonth As Integer = 0
            Dim iRow(2) As String
            Dim sStartDateRunner, sStartDateNext, eStartDateRunner, eStartDateNext As String
            Dim ind As Integer

            With dgvQuater
                .Columns.Add("0", "0")
                .Columns.Add("1", "1")
                .Columns.Add("2", "2")
                .Rows.Clear()
                ' DateDiff counts month boundaries crossed and ignores the day, so adding 1
                ' includes both the first and the last month; a range inside one month gives 1.
                iQuater = CInt(DateDiff(DateInterval.Month, dtpStartDate.Value, dtpEndDate.Value) + 1)
                ' The quarter count comes from cboQuater's ParameterID. iPeriod is the number of
                ' months per quarter, and iRemainder is what does not divide evenly. A count of
                ' zero raises an exception here, which ends in the catch and False.
                iRemainder = CInt(iQuater Mod cboQuater.Text("ParameterID"))
                iPeriod = CInt(iQuater \ cboQuater.Text("ParameterID"))
                ' Even split, for example 12 months into 4: rows come out as 1 to 3, 4 to 6, 7 to
                ' 9 and 10 to 12, each end being the previous end plus iPeriod.
                If iRemainder = 0 Then
                    sStartDateRunner = 1
                    sStartDateNext = iPeriod
                    For ind = 0 To cboQuater.Text("ParameterID") - 1
                        iMonth += 1
                        iRow(0) = iMonth
                        iRow(1) = sStartDateRunner
                        .Rows.Add(iRow)
                        ' The row just added sits at index iMonth - 1 because the grid was cleared
                        ' first and rows are appended in order.
                        .Rows(iMonth - 1).Cells(2).Value = CInt(sStartDateNext)
                        sStartDateRunner = CStr(CDbl(sStartDateNext) + 1)
                        sStartDateNext = iPeriod + CDbl(sStartDateNext)
                    Next
                Else
                    ' Uneven split, for example 14 months into 4: iPeriod is 3, so the first three
                    ' rows end at 3, 6 and 9. The last row runs from 10 to 14 because its end is
                    ' forced to the full month count.
                    eStartDateRunner = 1
                    eStartDateNext = iPeriod
                    For ind = 0 To cboQuater.Text("ParameterID") - 1
                        iMonth += 1
                        iRow(0) = iMonth
                        iRow(1) = eStartDateRunner
                        .Rows.Add(iRow)
                        ' Only the final quarter takes iQuater as its end, so every month,
                        ' including the remainder, falls inside some quarter.
                        If ind = cboQuater.Text("ParameterID") - 1 Then
                            .Rows(iMonth - 1).Cells(2).Value = iQuater
                        Else
                            .Rows(iMonth - 1).Cells(2).Value = CInt(eStartDateNext)
                        End If
                        eStartDateRunner = CStr(CDbl(eStartDateNext) + 1)
                        eStartDateNext = CDbl(eStartDateNext) + iPeriod
                    Next
                End If
            End With
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Fills dgvPeriod with one row per calendar month from the start date to the end date. Cell 1
    ''' is the period number from 1, cells 2 and 3 hold the start and end dates as dd-MMM-yyyy text,
    ''' and cell 0 stays empty. The first period starts on the chosen start day and each later one
    ''' the day after the previous end. Every period ends at its month's last day, except the last,
    ''' which is cut off at the end date.
    ''' </summary>
    Private Function pf_CreatePeriod(ByRef dgvPeriod As DrateTix.FMerge_DataGridView, ByRef dtpStartDate As DateTimePicker, ByRef dtpEndDate As DateTimePicker) As Boolean
        Try
            Dim dtNextDate As Date
            Dim iMonth As Integer = 0
            Dim iMonths As Integer
            Dim iRows(4) As String
            With dgvPeriod
                .Columns.Add("0", "0")
                .Columns.Add("1", "1")
                .Columns.Add("2", "2")
                .Columns.Add("3", "3")
                .Rows.Clear()
                iMonth = 0
                iMonths = CInt(DateDiff(DateInterval.Month, dtpStartDate.Value, dtpEndDate.Value))
                Do While True
                    iMonth += 1
                    iRows(1) = iMonth
                    ' dtNextDate is the start date moved on by whole months; only its year and
                    ' month matter below.
                    dtNextDate = DateAdd(DateInterval.Month, iMonth - 1, dtpStartDate.Value)
                    If iMonth = 1 Then
                        iRows(2) = Format(dtNextDate, "dd-MMM-yyyy")
                    Else
                        ' Reads back the previous row's end text, still in iRows(3), and adds one
                        ' day, so periods stay contiguous. For example, a start on the 15th gives
                        ' a first period from the 15th to month end and a second period starting
                        ' on the 1st.
                        iRows(2) = Format(DateAdd("d", 1, iRows(3)), "dd-MMM-yyyy")
                    End If
                    ' DateSerial with month + 1 and day 1 gives the first of the following month,
                    ' rolling into the next year after December. Stepping back one day yields the
                    ' current month's last day.
                    dtNextDate = DateAdd("d", -1, DateSerial(Year(dtNextDate), Month(dtNextDate) + 1, 1))
                    ' A month end beyond the chosen end date is replaced by the end date, so the
                    ' last period may be shorter than a full month.
                    If dtNextDate > dtpEndDate.Value Then
                        iRows(3) = Format(dtpEndDate.Value, "dd-MMM-yyyy")
                    Else
                        iRows(3) = Format(dtNextDate, "dd-MMM-yyyy")
                    End If
                    .Rows.Add(iRows)
                    ' The exit test uses the unclamped month end, and the row with the clamped end
                    ' date has already been added by this point.
                    If dtNextDate >= dtpEndDate.Value Then Exit Do
                Loop
            End With
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
#End Region
End Class
