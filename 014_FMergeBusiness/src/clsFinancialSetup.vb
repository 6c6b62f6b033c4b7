' Manages a company's fiscal years and their periods and quarters: it fills the setup grids from
' M_Year and M_Period, validates what was entered, and writes years and periods through stored
' procedures. Every query and procedure call is scoped by gCompanyCode. The public
' gf_RetrieveRecord in "Case2" mode loads a year's periods into dgvPeriod and records their codes
' in TemparList in grid-row order. gf_SaveRecord later compares the grid with that list by index
' to decide, row by row, between updating, inserting and deleting periods. So the list must come
' from the same retrieval as the grid, and the save-mode gf_Validate is the check meant to run
' before saving.
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms
Imports DrateTix
Public Class clsFinancialSetup
    Inherits clsData

#Region "Class level variables"
    Dim pclsJournalEntry As clsJournalEntry
#End Region

    ''' <summary>
    ''' Builds the base data object first, then creates the journal entry helper held in
    ''' pclsJournalEntry for the life of this instance.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'calling of class that cotain for procedure.
        pclsJournalEntry = New clsJournalEntry

    End Sub

#Region "Overriden Methods"
    ''' <summary>
    ''' Delete record from Financial Setup master table and related child tables
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function

    ''' <summary>
    ''' Insert record in Financial Setup master table and related child tables
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function gf_IntializeForm() As Boolean
    End Function

    ''' <summary>
    '''Retrieve record from Financial Setup master table and related child tables
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function gf_RetrieveRecord() As DataSet
        ' The parameterless override returns no data set; retrieval by year code goes through the
        ' overloads further down.
        Return Nothing
    End Function

    ''' <summary>
    ''' Insert or update record in Financial Setup master table and related child tables
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function gf_SaveRecord() As Boolean
    End Function

    ''' <summary>
    ''' Validate record in Financial Setup master table and related child tables
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function gf_Validate() As Boolean
    End Function

    ''' <summary>
    ''' Validate record in Financial Setup master table and its periods and quarters
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtFiscalYear As DrateTix.FMerge_TextBox, ByRef dtpSDate As System.Windows.Forms.DateTimePicker, ByRef dtpEDate As System.Windows.Forms.DateTimePicker, ByRef sType As String, ByRef dgvPeriod As DrateTix.FMerge_DataGridViewEntry, ByRef dgvQuater As DrateTix.FMerge_DataGridViewEntry, ByRef TabPeriodSetup As System.Windows.Forms.TabControl, Optional ByRef sFinYearCode As String = "") As Boolean
        Dim iRow As Integer
        Dim iRowPeriod As Integer
        Dim dsData As DataSet
        Dim strSQL As String
        Dim isMaxYear As Boolean
        Dim C As Object

        ' The result starts as True, and each failed check sets it to False and leaves at once, so
        ' only the first failing check is flagged on screen. The two continuity subs are the
        ' exception, because they report through ByRef.
        Try
            ErrorProvider.Clear()
            gf_Validate = True
            ' iRowPeriod is the number of period rows, while iRow is the index of the last quarter
            ' row. With an empty quarter grid iRow is -1, which is why the count check below comes
            ' before any use of it.
            iRowPeriod = dgvPeriod.Rows.Count
            iRow = dgvQuater.Rows.Count - 1

            If sType = "Save" Then
                ' A save needs at least one period and one quarter. Or evaluates both counts,
                ' which is harmless here because both are plain property reads.
                If dgvPeriod.Rows.Count = 0 Or dgvQuater.Rows.Count = 0 Then
                    gclsError.gf_ErrorHandler("InvalidPeriodSave", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    gf_Validate = False
                    Exit Function
                End If
                If txtFiscalYear.Text = "" Then

                    ErrorProvider.SetError(txtFiscalYear, clsError.resourcesError.GetString("InvalidtxtfiscalYear"))
                    gf_Validate = False
                    Exit Function
                End If
                ' The start date must be strictly earlier than the end date, so a year whose start
                ' and end are the same day is rejected.
                If dtpSDate.Value >= dtpEDate.Value Then
                    ErrorProvider.SetError(dtpEDate, clsError.resourcesError.GetString("InvalidQuarterE_S_Date"))
                    gf_Validate = False
                    Exit Function
                End If
                ' The last quarter's end period (cell 2) must equal the number of period rows, so
                ' the quarters cover every period. For example, with 12 periods a last quarter
                ' ending at 12 passes, while one ending at 9 fails and the Quarter tab is brought
                ' forward with that row shaded.
                If CInt(dgvQuater.Rows(iRow).Cells(2).Value) <> iRowPeriod Then
                    ErrorProvider.SetError(dgvQuater, clsError.resourcesError.GetString("invalidSaveQuater"))
                    dgvQuater.Rows(iRow).DefaultCellStyle.BackColor = Color.MistyRose
                    TabPeriodSetup.SelectTab("TabpQuater")
                    gf_Validate = False
                    Exit Function
                End If

                ' The last period's end date (cell 3) must match the year's end date. Formatting
                ' the picker value as "dd MMM yyyy" and converting it back with CDate drops the
                ' time of day, so a picker time such as 15:20 does not cause a mismatch.
                If CDate(dgvPeriod.Rows(iRowPeriod - 1).Cells(3).Value) <> CDate(Format(dtpEDate.Value, "dd MMM yyyy")) Then
                    ErrorProvider.SetError(dgvPeriod, clsError.resourcesError.GetString("InvalidSave"))
                    dgvPeriod.Rows(iRowPeriod - 1).DefaultCellStyle.BackColor = Color.MistyRose
                    TabPeriodSetup.SelectTab("TabpPeriod")
                    gf_Validate = False
                    Exit Function
                End If
                If txtFiscalYear.Text.Contains(" ") Then
                    ErrorProvider.SetError(txtFiscalYear, clsError.resourcesError.GetString("YearWithSpace"))
                    gf_Validate = False
                    Exit Function
                End If
                ' These subs clear gf_Validate through ByRef but do not leave this function. The
                ' duplicate-name and latest-year checks below therefore still run, and the value
                ' returned at the end carries any failure they recorded.
                ValidationPeriodContinuous(ErrorProvider, gf_Validate, dgvPeriod, TabPeriodSetup)
                validationQuaterContinuous(ErrorProvider, gf_Validate, dgvQuater, TabPeriodSetup)

                ' Looks for another year of this company with the same fiscal year text, leaving
                ' out the record being edited. Single quotes in the typed text are doubled so they
                ' stay inside the SQL literal.
                strSQL = "SELECT * FROM M_Year WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' and FiscalYear='" & Replace(txtFiscalYear.Text, "'", "''") & "' AND Fin_Year_Code<>'" & Replace(sFinYearCode, "'", "''") & "'"
                dsData = clsConnection.gf_ExecuteDataset(strSQL)

                If dsData.Tables(0).Rows.Count > 0 Then
                    ErrorProvider.SetError(txtFiscalYear, clsError.resourcesError.GetString("RedundantYear"))
                    gf_Validate = False
                    Exit Function
                End If

                'if it is existing record then,we have check whether it is latest year or not
                If sFinYearCode <> "" Then
                    ' An existing year may only be saved while it is the one with the highest
                    ' Fin_Year_Code for the company, so earlier years cannot be changed.
                    isMaxYear = gf_IsMaxYear(sFinYearCode)
                    If isMaxYear = False Then
                        ErrorProvider.SetError(txtFiscalYear, clsError.resourcesError.GetString("YearNotLatest"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If

            ElseIf sType = "Delete" Then
                ' Only the year with the highest Fin_Year_Code may be deleted. C holds the integer
                ' from checkLatestFiscalID, and CInt throws on a non-numeric code, which the Catch
                ' below reports.
                C = checkLatestFiscalID()
                If CInt(sFinYearCode) <> C Then
                    gclsError.gf_ErrorHandler("InvalidDeleteYear", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    gf_Validate = False
                    Exit Function
                End If
                ' IntDel = 1 makes CheckPeriodUsed check every period row of the year, so a single
                ' period already used in a journal blocks the delete.
                If CheckPeriodUsed(0, dgvPeriod, 1) = False Then
                    gclsError.gf_ErrorHandler("InValidPeriodUsed", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    gf_Validate = False
                    Exit Function
                End If

            End If
            Return gf_Validate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "User Defined Functions"
    ''' <summary>
    ''' Intialising form components for the Financial Setup screen data entry  
    ''' </summary>
    ''' <param name="dgvSummary"></param>
    ''' <param name="intYear"></param>
    ''' <param name="cboNoofQuater"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef intYear As Integer, ByRef cboNoofQuater As System.Windows.Forms.ComboBox) As Boolean
        Dim ds As DataSet
        Dim strSQL As String
        'populaing information of all the available years in summary DataGrid during intial loading of screen.
        Try

            ' Style 106 of CONVERT turns each date into "dd mon yyyy" text in a char(20) column,
            ' so the summary grid shows dates as padded text. Ordering by StartDate lists the
            ' years chronologically.
            strSQL = "SELECT Fin_Year_Code,GroupCode, FiscalYear, convert(char(20), StartDate, 106) as Date1," & _
                    "        convert(char(20), EndDate, 106) as Date2 FROM M_Year WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' ORDER BY StartDate"

            ds = clsConnection.gf_ExecuteDataset(strSQL)

            ' intYear tells the caller whether the company has any year yet (1) or none (0). Both
            ' branches bind the same way, so the columns exist and can be renamed and hidden even
            ' when the table is empty.
            If ds.Tables(0).Rows.Count > 0 Then
                intYear = 1
                With dgvSummary.dgvData
                    .DataSource = ds.Tables(0)
                    .Refresh()
                    .Columns("Fin_Year_Code").Visible = False
                    .Columns("GroupCode").Visible = False
                    .Columns("FiscalYear").HeaderText = "Financial Year"
                    .Columns("Date1").HeaderText = "Start Date"
                    .Columns("Date2").HeaderText = "End Date"
                End With
            Else
                intYear = 0
                With dgvSummary.dgvData
                    .DataSource = ds.Tables(0)
                    .Refresh()
                    .Columns("Fin_Year_Code").Visible = False
                    .Columns("GroupCode").Visible = False
                    .Columns("FiscalYear").HeaderText = "Financial Year"
                    .Columns("Date1").HeaderText = "Start Date"
                    .Columns("Date2").HeaderText = "End Date"
                End With
            End If

            ds.Dispose()
            ' Fills the number-of-quarters combo from system parameters of type 'Quater'.
            ' DropDownList stops free typing, and binding is by column position: Description
            ' (column 1) is shown and ParameterID (column 0) is the value.
            ds = clsConnection.gf_ExecuteDataset("SELECT ParameterID,Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType='Quater'")
            With cboNoofQuater
                .DropDownStyle = ComboBoxStyle.DropDownList
                .DataSource = ds.Tables(0)
                .DisplayMember = ds.Tables(0).Columns(1).ToString
                .ValueMember = ds.Tables(0).Columns(0).ToString
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Insert or update record in Financial Setup master table and its period tables
    ''' </summary>
    ''' <param name="sFinYearCode"></param>
    ''' <param name="txtFiscalYear"></param>
    ''' <param name="dtpSDate"></param>
    ''' <param name="dtpEDate"></param>
    ''' <param name="dgvPeriod"></param>
    ''' <param name="dgvQuater"></param>
    ''' <param name="TemparList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_SaveRecord(ByRef sFinYearCode As String, ByRef txtFiscalYear As DrateTix.FMerge_TextBox, ByRef dtpSDate As DateTimePicker, ByRef dtpEDate As DateTimePicker, ByRef dgvPeriod As DrateTix.FMerge_DataGridViewEntry, ByRef dgvQuater As DrateTix.FMerge_DataGridViewEntry, ByRef TemparList As ArrayList, ByRef chkYearLock As CheckBox, ByRef sFormName As String) As Boolean
        'parameters of the procedure calling at the data layer for the insertmodifing period setup
        Dim FinPeriodCode As SqlParameter
        Dim QuaterCode As SqlParameter
        Dim FinYearCode As SqlParameter
        Dim PeriodYearCode As SqlParameter
        Dim PeriodDesc As SqlParameter
        Dim SDate As SqlParameter
        Dim EDate As SqlParameter
        Dim PeriodSDate As SqlParameter
        Dim PeriodEDate As SqlParameter
        Dim ReturnValue As SqlParameter
        Dim GroupCode As SqlParameter
        Dim FiscalYear As SqlParameter
        Dim YearLock As SqlParameter
        Dim UserId As SqlParameter
        ' strDefective carries the audit action ("Insert" or "Update"), and strValue carries a
        ' rename message, which stays empty when the fiscal year text is unchanged.
        Dim strDefective As String
        Dim strFinYearDesc As String
        Dim strProcedure As String
        Dim strValue As String

        Try

            strDefective = ""
            strValue = ""
            strFinYearDesc = ""
            'set the parameter value at different cell of dgvperiod,dgvQuater and insert update the record in M_Year and M_Period tables

            'parameter value to the insert procedure for m_year table
            FinYearCode = New SqlParameter("@Fin_Year_Code", SqlDbType.Int)
            ' These parameters feed the M_Year insert or update procedure. ReturnValue is used
            ' only on insert, to bring back the new year's code.
            GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            FiscalYear = New SqlParameter("@FiscalYear", SqlDbType.NVarChar, 20)
            SDate = New SqlParameter("@StartDate", SqlDbType.DateTime)
            EDate = New SqlParameter("@EndDate", SqlDbType.DateTime)
            YearLock = New SqlParameter("@YearLock", SqlDbType.Bit)
            UserId = New SqlParameter("@LoginId", SqlDbType.Int)
            ReturnValue = New SqlParameter("@FinYearCodeReturn", SqlDbType.Int)

            ' An empty year code means a new year. The insert procedure gets 0 as the year code,
            ' and its output parameter supplies the code that is actually assigned.
            If sFinYearCode = "" Then
                strProcedure = "Finproc_M_YearInsert"
                ReturnValue.Direction = ParameterDirection.Output
                ReturnValue.Value = ""
                FinYearCode.Value = 0
                strDefective = "Insert"
            Else
                ' For an existing year, the stored fiscal year text is read first so that a rename
                ' can be written to the audit trail. For example, renaming "A" to "B" records:
                ' Financial year has been change from "A" to "B".
                strFinYearDesc = gf_RetrieveRecord(sFinYearCode)
                If (strFinYearDesc <> txtFiscalYear.Text) Then
                    strValue = "Financial year has been change from " & ControlChars.Quote & strFinYearDesc & ControlChars.Quote & " to " & ControlChars.Quote & txtFiscalYear.Text & ControlChars.Quote
                End If
                strProcedure = "Finproc_M_YearUpdate"
                FinYearCode.Value = sFinYearCode
                strDefective = "Update"
            End If
            GroupCode.Value = gCompanyCode
            FiscalYear.Value = txtFiscalYear.Text
            SDate.Value = dtpSDate.Value
            EDate.Value = dtpEDate.Value
            YearLock.Value = chkYearLock.Checked
            UserId.Value = gLoginId

            ' The audit trail entry is written before any data. If it fails, neither the year nor
            ' its periods are saved, and the function returns False.
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", "", "", "", FiscalYear.Value, "", strValue, strDefective, False, "") = False Then
                gf_SaveRecord = False
                Exit Function
            End If

            ' For an update, the last slot of the parameter array is Nothing instead of the output
            ' parameter, because only the insert procedure returns a code.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProcedure, New SqlParameter() {FinYearCode, GroupCode, FiscalYear, _
            SDate, EDate, YearLock, UserId, IIf(sFinYearCode = "", ReturnValue, Nothing)})

            'parameter value to the insert procedure for m_period table
            FinPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            ' A second set of parameters serves the period procedures. GroupCode is shared with
            ' the year call and keeps its company value.
            QuaterCode = New SqlParameter("@Fin_Quater_Code", SqlDbType.Int)
            PeriodYearCode = New SqlParameter("@Fin_Year_Code", SqlDbType.Int)
            PeriodDesc = New SqlParameter("@FiscalPeriod", SqlDbType.NVarChar, 20)
            PeriodSDate = New SqlParameter("@StartDate", SqlDbType.DateTime)
            PeriodEDate = New SqlParameter("@EndDate", SqlDbType.DateTime)

            'making parameter value to the insert period sub procedure
            If TemparList.Count = 0 Then

                ' An empty TemparList means no periods were loaded from the database, so every
                ' grid row is inserted as a new period.
                strProcedure = "Finproc_M_PeriodInsert"
                ' When the year was just inserted (FinYearCode 0), the periods take the new code
                ' from the insert's output parameter; otherwise they take the existing year code.
                PeriodYearCode.Value = IIf(FinYearCode.Value = 0, ReturnValue.Value, FinYearCode.Value)

                Dim iRow As Integer = 0
                ' Periods are grouped into quarters by number. iRow is the index of the first
                ' period row not yet written, and each quarter writes the rows whose period number
                ' (cell 1) is no greater than its end period (cell 2). With 12 periods and
                ' quarters ending at 3, 6, 9 and 12, the first quarter writes rows 0–2 and the
                ' second starts at row 3 and writes rows 3–5, and so on.
                For intCounti As Integer = 0 To dgvQuater.Rows.Count - 1
                    ' Mid from position 8 keeps the text after the seven letters of "Quarter", so
                    ' a cell holding "Quarter 3" yields " 3", which is passed as the quarter code.
                    QuaterCode.Value = Mid(CStr(dgvQuater.Rows(intCounti).Cells(0).Value), 8)
                    For intCountJ As Integer = iRow To dgvPeriod.Rows.Count - 1
                        If CInt(dgvPeriod.Rows(intCountJ).Cells(1).Value) <= CInt(dgvQuater.Rows(intCounti).Cells(2).Value) Then
                            PeriodDesc.Value = dgvPeriod.Rows(intCountJ).Cells(1).Value
                            PeriodSDate.Value = CDate(dgvPeriod.Rows(intCountJ).Cells(2).Value)
                            PeriodEDate.Value = CDate(dgvPeriod.Rows(intCountJ).Cells(3).Value)
                            'inserting the record in M_Period and M_Quater table for updated year
                            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProcedure, New SqlParameter() {QuaterCode, PeriodYearCode, GroupCode, PeriodDesc, PeriodSDate, PeriodEDate})
                            iRow = iRow + 1
                        End If
                    Next
                Next
            Else
                'making parameter value to the update period sub procedure
                PeriodYearCode.Value = IIf(FinYearCode.Value = 0, ReturnValue.Value, FinYearCode.Value)

                ' The edit path walks the grid in the same quarter-by-quarter way. It uses
                ' TemparList, which holds the loaded period codes in grid-row order, to tell
                ' existing rows from new ones.
                Dim iRow As Integer = 0
                For intCounti As Integer = 0 To dgvQuater.Rows.Count - 1
                    QuaterCode.Value = Mid(CStr(dgvQuater.Rows(intCounti).Cells(0).Value), 8)
                    For intCountJ As Integer = iRow To dgvPeriod.Rows.Count - 1
                        If CInt(dgvPeriod.Rows(intCountJ).Cells(1).Value) <= CInt(dgvQuater.Rows(intCounti).Cells(2).Value) Then
                            ' Row indexes inside the length of TemparList are treated as existing
                            ' periods. Such a row is updated only when its code in cell 0 equals
                            ' the list entry at the same index; otherwise it is neither updated
                            ' nor inserted, and iRow does not move.
                            If intCountJ <= TemparList.Count - 1 Then
                                'updating period if temparlist count is greater than zero 
                                If TemparList(intCountJ) = dgvPeriod.Rows(intCountJ).Cells(0).Value Then
                                    ' The procedure name is switched per row because insert and
                                    ' update calls can alternate within one pass.
                                    strProcedure = "Finproc_M_PeriodUpdate"
                                    FinPeriodCode.Value = TemparList(intCountJ)
                                    PeriodDesc.Value = dgvPeriod.Rows(intCountJ).Cells(1).Value
                                    PeriodSDate.Value = dgvPeriod.Rows(intCountJ).Cells(2).Value
                                    PeriodEDate.Value = dgvPeriod.Rows(intCountJ).Cells(3).Value
                                    'updating the record in M_Period table for updated year
                                    clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProcedure, New SqlParameter() {FinPeriodCode, QuaterCode, PeriodYearCode, GroupCode, PeriodDesc, PeriodSDate, PeriodEDate})
                                    iRow = iRow + 1
                                End If
                            Else
                                'inserting period if temparlist count is lesser then the no of rows in dgvperiod control
                                strProcedure = "Finproc_M_PeriodInsert"
                                ' Row indexes past the end of TemparList are periods added in the
                                ' grid, so they are inserted under the current quarter and year.
                                PeriodDesc.Value = dgvPeriod.Rows(intCountJ).Cells(1).Value
                                PeriodSDate.Value = dgvPeriod.Rows(intCountJ).Cells(2).Value
                                PeriodEDate.Value = dgvPeriod.Rows(intCountJ).Cells(3).Value
                                'inserting the record in M_Period table for updated year
                                clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProcedure, New SqlParameter() {QuaterCode, PeriodYearCode, GroupCode, PeriodDesc, PeriodSDate, PeriodEDate})
                                iRow = iRow + 1
                            End If
                        End If
                    Next
                Next
                ' Deletions are considered only when the grid has no more rows than were
                ' originally loaded.
                If dgvPeriod.Rows.Count <= TemparList.Count Then

                    For intCount As Integer = 0 To TemparList.Count - 1
                        ' CheckTemparList returns True when a loaded period code no longer appears
                        ' in column 0 of the grid. Each such period is passed to
                        ' Movement_Period_Delete with the year code set to 0 and the period code
                        ' given.
                        If CheckTemparList(TemparList(intCount), dgvPeriod) = True Then
                            'deleting the period that is no longer in the grid
                            strProcedure = "Movement_Period_Delete"
                            ' PeriodYearCode is reused here and set to 0, so it no longer holds
                            ' the year code after this point.
                            Dim FinPeriod As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
                            GroupCode.Value = gCompanyCode
                            PeriodYearCode.Value = 0
                            FinPeriod.Value = TemparList(intCount)
                            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProcedure, New SqlParameter() {GroupCode, PeriodYearCode, FinPeriod})
                        End If
                    Next
                End If
            End If
            gf_SaveRecord = True

        Catch ex As Exception
            ' Any failure in the audit, year or period calls asks clsConnection to roll back,
            ' reports the error, and leaves the result False.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Delete record from Financial Setup master table and related child tables
    ''' </summary>
    ''' <param name="sFinYearCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_DeleteRecord(ByRef sFinYearCode As String, ByRef sFormName As String) As Boolean
        Dim GroupCode As SqlParameter
        Dim FiscalYear As SqlParameter
        Dim FinPeriod As SqlParameter
        Dim sRoleId As String
        Dim strProcedure As String

        Try
            strProcedure = "Movement_Period_Delete"

            sRoleId = ""
            'making parameters to delete sub procedure
            If sFinYearCode = "" Then
                ' With no year code there is nothing to delete, and the function leaves without
                ' writing an audit entry.
                Exit Function
            Else
                ' The fiscal year text, not the numeric code, is what goes into the audit trail.
                ' If the year cannot be read, an empty string is written.
                sRoleId = gf_RetrieveRecord(sFinYearCode)
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", "", "", "", sRoleId, "", "", "Delete", False, "") = False Then
                    gf_DeleteRecord = False
                    Exit Function
                End If
            End If

            GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            FiscalYear = New SqlParameter("@Fin_Year_Code", SqlDbType.Int)
            FinPeriod = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            GroupCode.Value = gCompanyCode
            FiscalYear.Value = sFinYearCode
            ' The delete procedure gets the year code and a period code of 0. This is the reverse
            ' of the single-period delete in gf_SaveRecord, which sends year 0 and a period code.
            FinPeriod.Value = 0

            'deleting period table realted row 
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProcedure, New SqlParameter() {GroupCode, FiscalYear, FinPeriod})

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' retriveing the record from Financial Setup master table 
    ''' </summary>
    ''' <param name="sFinCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        Dim strSQL As String
        Dim ds As DataSet

        Try
            ' Returns the FiscalYear text for the given code, or an empty string when no row
            ' matches or the query throws. Errors here are not reported to the user.
            gf_RetrieveRecord = ""
            ds = New DataSet
            strSQL = "SELECT FiscalYear FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND Fin_Year_Code = '" & Replace(sFinCode, "'", "''") & "'"

            ds = clsConnection.gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveRecord = .Rows(0)("FiscalYear")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try
    End Function

    ''' <summary>
    ''' retriveing the record from Financial Setup master table and realted child tables
    ''' </summary>
    ''' <param name="sFinCode"></param>
    ''' <param name="sType"></param>
    ''' <param name="dgvPeriod"></param>
    ''' <param name="dgvQuater"></param>
    ''' <param name="cboNoofQuater"></param>
    ''' <param name="TemparList"></param>
    ''' <param name="TempDGVPeriod"></param>
    ''' <param name="colEndPeriod"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef sType As String, ByRef dgvPeriod As DrateTix.FMerge_DataGridViewEntry, ByRef dgvQuater As DrateTix.FMerge_DataGridViewEntry, ByRef cboNoofQuater As System.Windows.Forms.ComboBox, ByRef TemparList As ArrayList, ByRef TempDGVPeriod As DataGridView, ByRef colEndPeriod As DataGridViewComboBoxColumn) As DataSet
        Dim ds As DataSet
        Dim strSQL As String
        Dim ds3 As DataSet
        Dim ds2() As String
        Dim dsPeriod As DataSet
        Dim strQuater() As String
        ' sType selects one of three queries. Any other value returns the empty DataSet created
        ' below, and an exception returns Nothing.
        Try
            ds = New DataSet

            'selecting perticular year related quater record in the dataset//
            If sType = "Case1" Then
                'populating the data for compusory entry
                strSQL = "SELECT * FROM M_Year WITH (NOLOCK) WHERE Fin_Year_Code = '" & Replace(sFinCode, "'", "''") & "' AND GroupCode = '" & gCompanyCode & "'"
                ' "Case1" returns only the M_Year row of the given year for this company.
                ds = clsConnection.gf_ExecuteDataset(strSQL)
                'selecting Perticular year related perioid record in the dataset

            ElseIf sType = "Case2" Then
                'populating the data for period individual period
                strSQL = "SELECT * FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND Fin_Year_Code = '" & Replace(sFinCode, "'", "''") & "' ORDER BY CAST(FiscalPeriod AS NUMERIC(22,0))"
                ' FiscalPeriod is cast to a number for ordering so that period 10 sorts after 9
                ' rather than after 1.
                ds = clsConnection.gf_ExecuteDataset(strSQL)
                dgvPeriod.Rows.Clear()
                ' Each period becomes a row of code, period number, start date, end date (both as
                ' dd-MMM-yyyy text) and an empty fifth cell. dgvPeriod is cleared first, but
                ' TempDGVPeriod is only appended to, so any earlier rows stay.
                For iRow As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    With ds.Tables(0)
                        ds2 = New String() {.Rows(iRow)("Fin_Period_Code"), .Rows(iRow)("FiscalPeriod"), Format(.Rows(iRow)("StartDate"), "dd-MMM-yyyy"), Format(.Rows(iRow)("EndDate"), "dd-MMM-yyyy"), Nothing}
                        dgvPeriod.Rows.Add(ds2)
                        'the TempDGVPeriod is using for gv updation and dgvperiod is using for the data entry
                        TempDGVPeriod.Rows.Add(ds2)
                    End With
                Next
                ' TemparList gets the period codes in the same order as the grid rows, which is
                ' the index pairing gf_SaveRecord relies on. This method only appends to the list.
                For iRow As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    With ds.Tables(0)
                        TemparList.Add(.Rows(iRow)("Fin_Period_Code"))
                    End With
                Next

                strSQL = "SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND Fin_Year_Code = '" & Replace(sFinCode, "'", "''") & "' GROUP BY Fin_Quater_Code"
                ds3 = clsConnection.gf_ExecuteDataset(strSQL)
                ' The combo index is the number of distinct quarters minus one, so 4 quarters
                ' selects item 3; this assumes the combo items are ordered by quarter count. A
                ' year with no periods gives -1, which clears the selection.
                cboNoofQuater.SelectedIndex = ds3.Tables(0).Rows.Count - 1

                ' populating the last values of period table 'Fiscal Period' column in EndOfPeriod column.
                colEndPeriod.Items.Clear()
                ' The end-period column offers the numbers 1 to N for N periods; with 12 periods
                ' it lists 1 through 12.
                For iRow As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    colEndPeriod.Items.Add(iRow + 1)
                Next

                'populating the date of quarter based on the QuaterCode 
                'inserting the record inside the m_quater table is done based on fin_quatercode and not by the fiscal they..
                'so please check that code before changing anything here.
                dgvQuater.Rows.Clear()
                ' Each quarter row shows "Quarter " plus its code, its first period number in cell
                ' 1 and its last in cell 2, taken from that quarter's periods in numeric order. A
                ' quarter with code 2 holding periods 4, 5 and 6 becomes "Quarter 2", 4, 6.
                For iRow As Integer = 0 To ds3.Tables(0).Rows.Count - 1
                    With ds3.Tables(0)
                        strSQL = "SELECT FiscalPeriod FROM M_Period WITH (NOLOCK) WHERE Fin_Quater_Code = '" & .Rows(iRow)("Fin_Quater_Code") & "'" & _
                        " AND " & "      Fin_Year_Code = '" & Replace(sFinCode, "'", "''") & "' " & _
                        "ORDER BY CAST(FiscalPeriod AS NUMERIC(22,0))"
                        dsPeriod = clsConnection.gf_ExecuteDataset(strSQL)
                        Dim iValue As Integer = dsPeriod.Tables(0).Rows.Count - 1
                        strQuater = New String() {"Quarter " & .Rows(iRow)("Fin_Quater_Code"), dsPeriod.Tables(0).Rows(0)("FiscalPeriod"), Nothing, Nothing}
                        dgvQuater.Rows.Add(strQuater)
                        dgvQuater.Rows(iRow).Cells(2).Value = CInt(dsPeriod.Tables(0).Rows(iValue)("FiscalPeriod"))
                    End With
                Next

            ElseIf sType = "Case3" Then
                ' "Case3" returns one row holding the number of locked years for the company.
                strSQL = "SELECT Count(*) as CountYear FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND YearLock = 'True' "
                ds = clsConnection.gf_ExecuteDataset(strSQL)
            End If

            gf_RetrieveRecord = ds

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Getting the latest fiscalID
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function checkLatestFiscalID() As Integer
        Dim ds As DataSet
        ' Returns the highest Fin_Year_Code of the company. The delete check in gf_Validate
        ' compares against this, so only the newest year can be removed.
        ds = clsConnection.gf_ExecuteDataset("SELECT Max(Fin_Year_Code) as Code FROM M_Year WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "'")
        If ds.Tables(0).Rows.Count > 0 Then
            checkLatestFiscalID = ds.Tables(0).Rows(0)("Code")
            Return checkLatestFiscalID
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Getting the earliest FiscalID 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function checkMinFiscalID() As Integer
        Dim ds As DataSet
        ' Returns the lowest Fin_Year_Code of the company, or 0 when the query gives no rows.
        ds = clsConnection.gf_ExecuteDataset("SELECT Min(Fin_Year_Code) as Code FROM M_Year WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "'")
        If ds.Tables(0).Rows.Count > 0 Then
            checkMinFiscalID = ds.Tables(0).Rows(0)("Code")
        End If
        Return checkMinFiscalID
    End Function

    ''' <summary>
    ''' checking the continuation of startdate and end date of  period with peviouse row
    ''' </summary>
    ''' <param name="ErrorProvider"></param>
    ''' <param name="gf_Validate"></param>
    ''' <param name="dgvPeriod"></param>
    ''' <param name="TabPeriodSetup"></param>
    ''' <remarks></remarks>
    Public Sub ValidationPeriodContinuous(ByRef ErrorProvider As ErrorProvider, ByRef gf_Validate As Boolean, ByRef dgvPeriod As DrateTix.FMerge_DataGridViewEntry, ByRef TabPeriodSetup As TabControl)
        ' Each row is checked on its own: its start date (cell 2) must be strictly before its end
        ' date (cell 3). The first failing row is shaded, the Period tab is shown, and the result
        ' is cleared through ByRef.
        For iCountI As Integer = 0 To dgvPeriod.Rows.Count - 1
            If CDate(dgvPeriod.Rows(iCountI).Cells(2).Value) >= CDate(dgvPeriod.Rows(iCountI).Cells(3).Value) Then
                ErrorProvider.SetError(dgvPeriod, clsError.resourcesError.GetString("InvalidPeriodNotcontinuous"))
                dgvPeriod.Rows(iCountI).DefaultCellStyle.BackColor = Color.MistyRose
                TabPeriodSetup.SelectTab("TabpPeriod")
                gf_Validate = False
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' checking the continuation of last period of the quater with the first row of its next quater
    ''' </summary>
    ''' <param name="ErrorProvider"></param>
    ''' <param name="gf_Validate"></param>
    ''' <param name="dgvQuater"></param>
    ''' <param name="TabPeriodSetup"></param>
    ''' <remarks></remarks>
    Public Sub validationQuaterContinuous(ByRef ErrorProvider As ErrorProvider, ByRef gf_Validate As Boolean, ByRef dgvQuater As DrateTix.FMerge_DataGridViewEntry, ByRef TabPeriodSetup As TabControl)
        ' Each quarter's first period (cell 1) must not be greater than its last (cell 2), so a
        ' single-period quarter with both set to 9 passes, while 10 and 9 fails.
        For iCountI As Integer = 0 To dgvQuater.Rows.Count - 1
            If CInt(dgvQuater.Rows(iCountI).Cells(1).Value) > CInt(dgvQuater.Rows(iCountI).Cells(2).Value) Then
                ErrorProvider.SetError(dgvQuater, clsError.resourcesError.GetString("InvalidQuaterNotcontinuous"))
                dgvQuater.Rows(iCountI).DefaultCellStyle.BackColor = Color.MistyRose
                TabPeriodSetup.SelectTab("TabpQuater")
                gf_Validate = False
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' checking whether the period is used in journals(line) or not
    ''' </summary>
    ''' <param name="k"></param>
    ''' <param name="dgvPeriod"></param>
    ''' <param name="IntDel"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckPeriodUsed(ByRef k As Integer, ByRef dgvPeriod As DrateTix.FMerge_DataGridViewEntry, ByRef IntDel As Integer) As Boolean
        CheckPeriodUsed = True
        'checking the date is used or not
        Dim sArray As New ArrayList
        Dim sStoredProcedure As String
        'making parameter for procedures
        Dim pFinPeriod As SqlParameter
        Dim pResult As SqlParameter

        'Storing the linecode in arraylist
        If IntDel = 0 Then
            ' IntDel = 0 collects the period codes from row k to the end, and IntDel = 1 collects
            ' every row. Any other value collects nothing, so the result stays True.
            Dim iCount As Integer
            iCount = k
            For iCountI As Integer = iCount To dgvPeriod.Rows.Count - 1
                sArray.Add(dgvPeriod.Rows(iCountI).Cells(0).Value)
            Next
        ElseIf IntDel = 1 Then
            For iCountI As Integer = 0 To dgvPeriod.Rows.Count - 1
                sArray.Add(dgvPeriod.Rows(iCountI).Cells(0).Value)
            Next
        End If

        ' The same two parameter objects are reused for every call, and the output value is read
        ' after each one.
        pFinPeriod = New SqlParameter("@sPeriod", SqlDbType.Int)
        pResult = New SqlParameter("@Result", SqlDbType.NVarChar, 20)

        For iCountI As Integer = 0 To sArray.Count - 1
            sStoredProcedure = "Finproc_CheckingExistingPeriod"
            ' A blank code cell is sent as period 0. Because IIf evaluates both branches, the cell
            ' value is read either way.
            pFinPeriod.Value = IIf(sArray(iCountI) <> "", sArray(iCountI), 0)
            pResult.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedure, New SqlParameter() {pFinPeriod, pResult})
            ' A nonzero result from Finproc_CheckingExistingPeriod marks the period as in use.
            ' Checking stops at the first such period and returns False.
            If CInt(pResult.Value) <> 0 Then
                CheckPeriodUsed = False
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Returns True when code i is not found in column 0 of any grid row, meaning the period was
    ''' removed from the grid. An empty grid returns True for every code.
    ''' </summary>
    Public Function CheckTemparList(ByRef i As Integer, ByRef dgvPeriod As DrateTix.FMerge_DataGridViewEntry) As Boolean
        'checking id is present in temparlist or not
        CheckTemparList = True
        For iCountI As Integer = 0 To dgvPeriod.Rows.Count - 1
            If i = dgvPeriod.Rows(iCountI).Cells(0).Value Then
                CheckTemparList = False
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' checking that the selected year is the last year 
    ''' </summary>
    ''' <param name="sFinYearCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function gf_IsMaxYear(ByRef sFinYearCode As String) As Boolean
        Dim ds As DataSet
        Dim sSQL As String

        Try
            gf_IsMaxYear = False

            ' True only when the given code equals the company's highest Fin_Year_Code. Any query
            ' error is swallowed and treated as not the latest year.
            sSQL = "SELECT MAX(Fin_Year_Code) FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "'"
            ds = clsConnection.gf_ExecuteDataset(sSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If .Rows(0)(0) = sFinYearCode Then
                                gf_IsMaxYear = True
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_IsMaxYear = False
        End Try
    End Function
#End Region

#Region "Overriden subs"
    ''' <summary>
    ''' Passes the form code and the user's group to the base class's save or delete permission
    ''' check, depending on blnIsSave. An exception is reported without ending the application and
    ''' denies the action by returning False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean, ByRef sCode As String) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm(sCode, UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm(sCode, UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
            Exit Function
        End Try
    End Function

#End Region

End Class
