''' <summary>
''' Maintains financial years in a Windows Forms screen with two tabs: a summary grid of saved
''' years, and a details tab for editing one year's start and end dates, its period rows (dgvPeriod)
''' and their grouping into quarters (dgvQuater). Picking a quarter count generates calendar-month
''' periods and the cross-month box reshapes them. Edits to a period end or to the year end ripple
''' into the following rows, and then QuaterChangedEdit re-splits the quarters. Loading, validation,
''' save and delete permission checks, saving and deleting go through clsFinancialSetup. Integer
''' flags such as intNoofQuater, firstloadValidationdgvQuater, checkYearLock, runtime and ClickTime
''' are lowered around programmatic updates, so the change handlers those updates raise do not
''' regenerate rows, validate or prompt; loaders also reset the dirty flag that DataTextChanged sets
''' on each such change.
''' </summary>
Public Class M_FinancialSetup
    ''' <summary>
    ''' Business object behind every load, validation, save and delete on this form; several calls
    ''' hand it the form's grids and controls directly.
    ''' </summary>
    Private pclsFinancialSetup As New FMergeBusiness.clsFinancialSetup
    ''' <summary>
    ''' Key of the year being edited, read from column 0 of the summary grid; empty for a new,
    ''' unsaved year, which EnableControl treats as fully editable.
    ''' </summary>
    Private sFinYearCode As String
    ''' <summary>
    ''' Set to Modified.Yes by DataTextChanged and cleared after each load, save or discard;
    ''' gf_CloseForm receives it to decide whether to ask about unsaved changes.
    ''' </summary>
    Private mblnDirty As FMergeBusiness.clsData.Modified
    ''' <summary>
    ''' 0 after clearObject and 1 once a saved year has been opened; the delete button hands it to
    ''' gf_DeleteInfo.
    ''' </summary>
    Private DeleteDirty As Integer
    ''' <summary>
    ''' Index of the open year in the summary grid; the Up and Down buttons step it by one.
    ''' </summary>
    Private iCurRow As Integer
    ''' <summary>
    ''' Passed to gf_IntializeForm and tested afterwards; 0 is handled as "no financial year saved",
    ''' which sends the user to the details tab with default dates.
    ''' </summary>
    Private intYear As Integer
    ''' <summary>
    ''' Gate for cboNoofQuater_TextChanged: a change of quarter count regenerates periods and
    ''' quarters only while this is 1, so loaders set it to 0 while they fill the combo.
    ''' </summary>
    Private intNoofQuater As Integer = 0
    ''' <summary>
    ''' 1 after a saved year is opened, which stops a quarter-count change from discarding and
    ''' regenerating that year's period rows; clearObject resets it to 0.
    ''' </summary>
    Private Double_Click As Integer
    ''' <summary>
    ''' Re-entry guard for dgvPeriod_CellValueChanged: set to 1 before the handler writes a clamped
    ''' end date, so the nested event skips the end-before-start correction.
    ''' </summary>
    Private runtime As Integer = 0
    ''' <summary>
    ''' str(0) holds, as text, the index of the last period row; dgvPeriod_CellValueChanged compares
    ''' the edited end date with that row's end to detect an edit of the final period.
    ''' </summary>
    Private str(1) As String
    ''' <summary>
    ''' End Period of the quarter row last clicked, put back when an edit of that cell is rejected.
    ''' </summary>
    Private recordEndPeriodValue As String
    ''' <summary>
    ''' Private instance of the MDI form, used here only for its ErrorProvider and disposed together
    ''' with this form.
    ''' </summary>
    Private fMdiForm As mdiMain = New mdiMain
    ''' <summary>
    ''' Called either with a resource key such as "InvalidQuaterCell" or with a composed sentence
    ''' plus a trailing True.
    ''' </summary>
    Private gclsError As New FMergeBusiness.clsError
    ''' <summary>
    ''' Period codes of the loaded year, filled by gf_RetrieveRecord; AddEndDateChanged reuses them
    ''' by row index for re-added rows, and they are passed to gf_SaveRecord.
    ''' </summary>
    Public TemparList As New ArrayList
    ''' <summary>
    ''' Hidden four-column grid (code, number, start, end) filled by UncrossMonthChanged "New" with
    ''' the generated calendar-month rows and also handed to gf_RetrieveRecord; CrossMonthChanged
    ''' compares against it to tell untouched end dates from edited ones.
    ''' </summary>
    Public TempDGVPeriod As New DataGridView
    ''' <summary>
    ''' 0 while grids are filled or rebuilt, so dgvQuater_CellValueChanged does not enforce the
    ''' last-quarter rule on intermediate values; 1 once the user edits.
    ''' </summary>
    Public firstloadValidationdgvQuater As Integer
    ''' <summary>
    ''' 1 while the Close button handler runs, so tabpDetails_Leave does not ask a second time as
    ''' the form closes.
    ''' </summary>
    Dim ClickTime As Integer
    ''' <summary>
    ''' 0 until a year is opened by double-click and again while that load runs, so setting
    ''' chkYearLock from the record does not run the year-lock check.
    ''' </summary>
    Dim checkYearLock As Integer

    ''' <summary>
    ''' Disposes the private MDI instance created in the field initializer.
    ''' </summary>
    Private Sub M_FinancialSetup_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

#Region " Setup "
    ''' <summary>
    ''' Initialises the summary; with no saved year the details tab opens with today's dates and the
    ''' quarter-count gate open, otherwise the gate stays closed until a year is opened or added.
    ''' </summary>
    Private Sub M_FinancialSetup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '--- set all text controls maxlength and input data type
        With pclsFinancialSetup
            .gf_SetMaxlength(Me, "M_Year")
            Call .gf_IntializeForm(dgvSummary, intYear, cboNoofQuater)
        End With

        txtFiscalYear.MaxLength = 8

        If intYear = 0 Then
            Me.tabInfomation.SelectTab("tabpDetails")
            dtpSDate.Value = Now.Date
            dtpEDate.Value = Now.Date
            ' Mid$ from character 8 keeps only the year when the picker text has a dd/MMM/yyyy
            ' layout, e.g. "15/Mar/2025" gives "2025"; clearObject formats the date that way
            ' explicitly before the same cut.
            txtFiscalYear.Text = Mid$(dtpEDate.Text, 8)
            Me.dtpSDate.Enabled = True
            Me.intNoofQuater = 1
        Else
            Me.intNoofQuater = 0
        End If
        mblnDirty = clsData.Modified.No
        ' Columns 0 to 3 mirror dgvPeriod's code, number, start and end cells by index, because
        ' CrossMonthChanged reads cell 3 of both grids row for row.
        TempDGVPeriod.Columns.Add("0", "0")
        TempDGVPeriod.Columns.Add("1", "1")
        TempDGVPeriod.Columns.Add("2", "2")
        TempDGVPeriod.Columns.Add("3", "3")
        ' The lock box is hidden and out of the tab order, but chkYearLock_CheckedChanged still
        ' runs when a load sets it.
        With chkYearLock
            .Visible = False
            .TabStop = False
        End With

    End Sub

    ''' <summary>
    ''' Runs the view permission check once the form is visible and closes the form if the user
    ''' group is not allowed.
    ''' </summary>
    Private Sub M_FinancialSetup_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim blnCanView As Boolean
        blnCanView = FMergeBusiness.clsData.gf_ValidateAllowViewForm("FinancialYear", FMergeBusiness.clsData.UserGroupId)
        If blnCanView = False Then
            Me.Close()
        End If
    End Sub

    Private Sub tabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        fMdiForm.ErrorProvider.Clear()
        ' Selecting tab 0 re-initialises the summary and, when no year exists, shows an error and
        ' forces the user back to the details with defaults.
        If Me.tabInfomation.SelectedIndex = 0 Then
            With pclsFinancialSetup
                .gf_SetMaxlength(Me, "M_Year")
                Call .gf_IntializeForm(dgvSummary, intYear, cboNoofQuater)
            End With

            txtFiscalYear.MaxLength = 8

            If intYear = 0 Then
                gclsError.gf_ErrorHandler("InvalidNoFinancialYear", MessageBoxButtons.OK, MessageBoxIcon.Error)
                dtpSDate.Value = Now.Date
                dtpEDate.Value = Now.Date
                Me.dtpSDate.Enabled = True
                txtFiscalYear.Text = Mid$(dtpEDate.Text, 8)
                Me.intNoofQuater = 1
                Me.tabInfomation.SelectTab("tabpDetails")
                txtFiscalYear.Focus()
            End If
        Else
            ' Selecting any other tab through the strip starts a blank new year; the gate is then
            ' opened so that choosing a quarter count generates periods.
            Call clearObject()
            Me.intNoofQuater = 1
            mblnDirty = False
        End If
    End Sub
    ''' <summary>
    ''' Resets the details for a new year. When saved years exist, the new year starts the day after
    ''' the date in column 4 of the last summary row and runs twelve months, with the start picker
    ''' disabled: 31-Dec-2024 gives 01-Jan-2025 to 31-Dec-2025 and fiscal year "2025". Without saved
    ''' years both dates default to today.
    ''' </summary>
    Private Sub clearObject()
        txtFiscalYear.Text = ""
        txtFiscalYear.ReadOnly = False
        txtFiscalYear.Enabled = True

        dgvPeriod.Rows.Clear()
        dgvQuater.Rows.Clear()
        TempDGVPeriod.Rows.Clear()
        chkCrossMonth.Checked = False
        fMdiForm.ErrorProvider.Clear()
        cboNoofQuater.SelectedIndex = 0
        chkYearLock.Checked = False
        txtFiscalYear.Focus()
        sFinYearCode = ""
        DeleteDirty = 0
        Double_Click = 0
        TemparList.Clear()
        ' Runs after sFinYearCode is emptied, so every entry control is enabled and the delete
        ' button shown.
        EnableControl()
        If dgvSummary.dgvData.Rows.Count > 0 Then
            dtpSDate.Text = FormatDateTime(DateAdd("d", 1, dgvSummary.dgvData.Rows(dgvSummary.dgvData.Rows.Count - 1).Cells(4).Value), DateFormat.LongDate)
            ' EDate is the day before the new start, so adding 12 months lands on the last day of
            ' the new year rather than one day past it.
            Dim EDate As Date = FormatDateTime(DateAdd("d", -1, dtpSDate.Value), DateFormat.LongDate)
            Dim strEndDate As String
            dtpEDate.Text = FormatDateTime(DateAdd("m", 12, EDate), DateFormat.LongDate)
            dtpSDate.Enabled = False
            dtpEDate.Enabled = True
            strEndDate = Format(dtpEDate.Value, "dd/MMM/yyyy")
            txtFiscalYear.Text = Mid$(strEndDate, 8)
        Else
            dtpSDate.Value = Now.Date
            dtpEDate.Value = Now.Date
            dtpSDate.Enabled = True
            dtpEDate.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' The gate opens before clearObject, and the dirty flag is reset after it because clearing the
    ''' controls raises change events.
    ''' </summary>
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        Me.intNoofQuater = 1
        Me.tabInfomation.SelectTab("tabpDetails")
        clearObject()
        mblnDirty = False
    End Sub

    ''' <summary>
    ''' Opens the double-clicked summary row. The earliest year (checkMinFiscalID) is locked
    ''' entirely and loses the delete button; others follow EnableControl. Start date and fiscal
    ''' year stay read-only, and only the latest year (checkLatestFiscalID) may move its end date.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        Dim valueCheckLatestFiscalID As Object
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If
        Me.tabInfomation.SelectTab("tabpDetails")
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinYearCode = dgvSummary.dgvData.CurrentRow.Cells(0).Value
        ' CInt requires the code in column 0 to be numeric.
        If CInt(sFinYearCode) = pclsFinancialSetup.checkMinFiscalID Then
            Call DisableControl()
        Else
            Call EnableControl()
        End If

        dtpSDate.Enabled = False
        chkCrossMonth.Checked = False
        dgvPeriod.Rows.Clear()
        dgvQuater.Rows.Clear()

        TempDGVPeriod.Rows.Clear()
        TemparList.Clear()

        ' These flags are lowered around RetrieveFormData so the events raised while the pickers,
        ' combo, grids and lock box are filled do not regenerate rows, validate quarters or run
        ' the lock check; they are raised again once the data is in place.
        checkYearLock = 0
        intNoofQuater = 0

        firstloadValidationdgvQuater = 0
        RetrieveFormData(sFinYearCode)
        firstloadValidationdgvQuater = 1

        intNoofQuater = 1
        checkYearLock = 1
        valueCheckLatestFiscalID = pclsFinancialSetup.checkLatestFiscalID
        If valueCheckLatestFiscalID <> CInt(dgvSummary.dgvData.CurrentRow.Cells(0).Value) Then
            dtpEDate.Enabled = False
        Else
            dtpEDate.Enabled = True
        End If
        txtFiscalYear.Enabled = False
        txtFiscalYear.ReadOnly = True
        txtFiscalYear.BackColor = SystemColors.Window
        txtFiscalYear.Focus()
        ' Marks the form as showing a saved year, so a quarter-count change no longer rebuilds its
        ' periods; mblnDirty is reset last because the load raised DataTextChanged.
        DeleteDirty = 1
        Double_Click = 1
        mblnDirty = False

    End Sub

    ''' <summary>
    ''' Reacts only to End Date edits (cell 3; cell 2 is the start). An end on or before the start
    ''' becomes start plus a month less a day; an end past the year end is pulled back; an end on
    ''' the year end drops later rows; an edit matching the last row's end appends rows; otherwise
    ''' the next start follows.
    ''' </summary>
    Private Sub dgvPeriod_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPeriod.CellValueChanged
        ' Quarter rebuilds started from this handler therefore run without the last-quarter check.
        firstloadValidationdgvQuater = 0
        If dgvPeriod.Columns(e.ColumnIndex).Name = "colEndDate" Then
            Dim intRowCount As Integer
            Dim intRowSelected As Integer
            Dim dtpDefaultENDDateValueTemp As Date
            intRowCount = dgvPeriod.Rows.Count - 1
            intRowSelected = e.RowIndex
            str(0) = intRowCount
            If CDate(dgvPeriod.Rows(intRowSelected).Cells(3).Value) <= CDate(dgvPeriod.Rows(intRowSelected).Cells(2).Value) Then
                If runtime = 0 Then
                    ' One month from the start, less a day: a start of 01-Mar-2025 gives
                    ' 31-Mar-2025, and a start of 15-Mar-2025 gives 14-Apr-2025.
                    dtpDefaultENDDateValueTemp = DateAdd(DateInterval.Month, 1, dgvPeriod.Rows(intRowSelected).Cells(2).Value)
                    dtpDefaultENDDateValueTemp = DateAdd(DateInterval.Day, -1, dtpDefaultENDDateValueTemp)
                    gclsError.gf_ErrorHandler("InValidPeriodCellEndDate", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' When even the default overruns the year end, this row becomes the final
                    ' period: its end is set to the year end and the rows after it are removed.
                    If dtpDefaultENDDateValueTemp > dtpEDate.Value Then
                        gclsError.gf_ErrorHandler("The Start Date of period " & intRowSelected + 2 & " is not follow because the End Date of period " & intRowSelected + 1 & " will be " & dtpEDate.Value & "", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        runtime = 1
                        dgvPeriod.Rows(intRowSelected).Cells(3).Value = Format$(dtpEDate.Value, "dd-MMM-yyyy")
                        RemoveEndDateChanged(intRowSelected, dgvPeriod)
                        str(0) = dgvPeriod.Rows.Count - 1
                        Exit Sub
                    Else
                        ' Writing the default re-raises this handler, which then finds the end
                        ' after the start and moves the next row's start.
                        dgvPeriod.Rows(intRowSelected).Cells(3).Value = Format$(dtpDefaultENDDateValueTemp, "dd-MMM-yyyy")
                        Exit Sub
                    End If
                End If
            Else
                ' An overrun is clamped silently when the one-month default would also overrun,
                ' e.g. start 15-Dec-2025 with year end 31-Dec-2025; otherwise the user is told and
                ' the default is used.
                If CDate(dgvPeriod.Rows(intRowSelected).Cells(3).Value) > dtpEDate.Value Then
                    dtpDefaultENDDateValueTemp = DateAdd(DateInterval.Month, 1, dgvPeriod.Rows(intRowSelected).Cells(2).Value)
                    dtpDefaultENDDateValueTemp = DateAdd(DateInterval.Day, -1, dtpDefaultENDDateValueTemp)

                    If dtpDefaultENDDateValueTemp > dtpEDate.Value Then
                        dgvPeriod.Rows(intRowSelected).Cells(3).Value = Format$(dtpEDate.Value, "dd-MMM-yyyy")
                        Exit Sub
                    Else
                        gclsError.gf_ErrorHandler("The End Date is " & dtpEDate.Value, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        dgvPeriod.Rows(intRowSelected).Cells(3).Value = Format$(dtpDefaultENDDateValueTemp, "dd-MMM-yyyy")
                        Exit Sub
                    End If
                ElseIf CDate(dgvPeriod.Rows(intRowSelected).Cells(3).Value) = dtpEDate.Value Then
                    RemoveEndDateChanged(intRowSelected, dgvPeriod)
                    str(0) = dgvPeriod.Rows.Count - 1
                    QuaterChangedEdit(dgvPeriod.Rows.Count)
                    Exit Sub
                ElseIf CDate(dgvPeriod.Rows(intRowSelected).Cells(3).Value) = CDate(dgvPeriod.Rows(CInt(str(0))).Cells(3).Value) Then
                    AddEndDateChanged(intRowSelected, dgvPeriod, dtpEDate)
                    str(0) = dgvPeriod.Rows.Count - 1
                    QuaterChangedEdit(dgvPeriod.Rows.Count)
                    Exit Sub
                End If
            End If

            ' For any other row the next row starts the day after this end, e.g. an end of
            ' 20-Mar-2025 moves the next start to 21-Mar-2025, capped at the year end.
            If intRowSelected + 1 <> dgvPeriod.Rows.Count Then
                dgvPeriod.Rows(intRowSelected + 1).Cells(2).Value = Format$(DateAdd(DateInterval.Day, 1, dgvPeriod.Rows(intRowSelected).Cells(3).Value), "dd-MMM-yyyy")

                If CDate(dgvPeriod.Rows(intRowSelected + 1).Cells(2).Value) > dtpEDate.Value Then
                    dgvPeriod.Rows(intRowSelected + 1).Cells(2).Value = Format$(dtpEDate.Value, "dd-MMM-yyyy")
                    Exit Sub
                End If
            End If
        End If
        ' Early exits above leave runtime as it was, except the year-end clamp, which leaves it at
        ' 1.
        runtime = 0
    End Sub

    ''' <summary>
    ''' Remembers the clicked quarter's End Period so a rejected edit can restore it, and turns the
    ''' last-quarter check on for user edits.
    ''' </summary>
    Private Sub dgvQuater_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvQuater.CellClick
        recordEndPeriodValue = CInt(dgvQuater.CurrentRow.Cells(2).Value)
        firstloadValidationdgvQuater = 1
    End Sub

    ''' <summary>
    ''' Validates edits to a quarter's End Period (cell 2; cell 1 is the start period). Rows above
    ''' the last must end no earlier than they start and before the last quarter's end, and the next
    ''' quarter then starts one period later. The last quarter must end at the period count unless
    ''' grids are being filled.
    ''' </summary>
    Private Sub dgvQuater_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvQuater.CellValueChanged
        If dgvQuater.Columns(e.ColumnIndex).Name = "colEndPeriod" Then
            Dim intRowSelected As Integer
            Dim intDefaultQuaterValue As Integer
            intRowSelected = e.RowIndex
            intDefaultQuaterValue = dgvQuater.Rows.Count - 1

            If intRowSelected <> intDefaultQuaterValue Then
                If CInt(dgvQuater.Rows(intRowSelected).Cells(2).Value) < CInt(dgvQuater.Rows(intRowSelected).Cells(1).Value) Then
                    gclsError.gf_ErrorHandler("InvalidQuaterCell", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    dgvQuater.Rows(intRowSelected).Cells(2).Value = CInt(recordEndPeriodValue)
                    Exit Sub
                ElseIf CInt(dgvQuater.Rows(intRowSelected).Cells(2).Value) >= CInt(dgvQuater.Rows(intDefaultQuaterValue).Cells(2).Value) Then
                    gclsError.gf_ErrorHandler("InvalidQuaterCell2", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    dgvQuater.Rows(intRowSelected).Cells(2).Value = CInt(recordEndPeriodValue)
                    Exit Sub
                End If
                ' Example: with 12 periods in four quarters, changing Quarter 1's end from 3 to 4
                ' makes Quarter 2 start at 5.
                dgvQuater.Rows(intRowSelected + 1).Cells(1).Value = CInt(dgvQuater.Rows(intRowSelected).Cells(2).Value + 1)

                ' Rejects an end that makes a middle quarter start at or after the last quarter's
                ' end, e.g. with 12 periods in four quarters, ending Quarter 1 at 11 makes Quarter
                ' 2 start at 12.
                If CInt(dgvQuater.Rows(intRowSelected + 1).Cells(1).Value) >= CInt(dgvQuater.Rows(intDefaultQuaterValue).Cells(2).Value) Then
                    If intRowSelected + 1 <> intDefaultQuaterValue Then
                        gclsError.gf_ErrorHandler("InvalidQuaterCell3", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        dgvQuater.Rows(intRowSelected).Cells(2).Value = CInt(recordEndPeriodValue)
                        Exit Sub
                    End If
                End If
                ' Stores the value back as an Integer, so the cell holds a number rather than the
                ' edited text.
                dgvQuater.Rows(intRowSelected).Cells(2).Value = CInt(dgvQuater.Rows(intRowSelected).Cells(2).Value)
            ElseIf firstloadValidationdgvQuater = 0 Then
                dgvQuater.Rows(intRowSelected).Cells(2).Value = CInt(dgvQuater.Rows(intRowSelected).Cells(2).Value)
                Exit Sub
            ElseIf CInt(dgvQuater.Rows(intRowSelected).Cells(2).Value) <> dgvPeriod.Rows.Count Then
                gclsError.gf_ErrorHandler("The last End period will be " & dgvPeriod.Rows.Count, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                dgvQuater.Rows(intRowSelected).Cells(2).Value = dgvPeriod.Rows.Count
                Exit Sub
            Else
                dgvQuater.Rows(intRowSelected).Cells(2).Value = CInt(dgvQuater.Rows(intRowSelected).Cells(2).Value)
                Exit Sub
            End If
        End If
    End Sub
    ''' <summary>
    ''' Needs delete rights, the user's confirmation and a "Delete" validation pass; after deleting,
    ''' the summary is re-initialised and the details cleared. The dirty reset and the tab choice
    ''' below run after any confirmed attempt, whether or not validation allowed it.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsFinancialSetup
            If .gf_ValidateUserSecurities(False, "FinancialYear") Then
                If FMergeBusiness.clsData.gf_DeleteInfo(DeleteDirty) = Windows.Forms.DialogResult.Yes Then
                    If .gf_Validate(fMdiForm.ErrorProvider, txtFiscalYear, dtpSDate, dtpEDate, "Delete", dgvPeriod, dgvQuater, TabPeriodSetup, sFinYearCode) Then
                        Call .gf_DeleteRecord(sFinYearCode, Me.Name)
                        Call .gf_IntializeForm(dgvSummary, intYear, cboNoofQuater)
                        Call clearObject()

                    End If
                    mblnDirty = False
                    ' With no saved year left, the details stay in front and the year is taken
                    ' from the start picker's text.
                    If intYear = 0 Then
                        txtFiscalYear.Text = Mid$(dtpSDate.Text, 8)
                        Me.tabInfomation.SelectTab("tabpDetails")
                    Else
                        Me.tabInfomation.SelectTab("tabpSummary")
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Saves only when the user may save and the "Save" validation pass succeeds; TemparList
    ''' carries the loaded period codes into gf_SaveRecord, and the form closes afterwards.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsFinancialSetup
            If .gf_ValidateUserSecurities(True, "FinancialYear") = True Then
                If .gf_Validate(fMdiForm.ErrorProvider, txtFiscalYear, dtpSDate, dtpEDate, "Save", dgvPeriod, dgvQuater, TabPeriodSetup, sFinYearCode) Then
                    .gf_SaveRecord(sFinYearCode, txtFiscalYear, dtpSDate, dtpEDate, dgvPeriod, dgvQuater, TemparList, chkYearLock, Me.Name)
                    mblnDirty = False
                    Me.Close()
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Same save as Save and Close, but it then re-initialises the summary and clears the details
    ''' for the next new year.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsFinancialSetup
            If .gf_ValidateUserSecurities(True, "FinancialYear") = True Then
                If .gf_Validate(fMdiForm.ErrorProvider, txtFiscalYear, dtpSDate, dtpEDate, "Save", dgvPeriod, dgvQuater, TabPeriodSetup, sFinYearCode) Then
                    .gf_SaveRecord(sFinYearCode, txtFiscalYear, dtpSDate, dtpEDate, dgvPeriod, dgvQuater, TemparList, chkYearLock, Me.Name)
                    Call .gf_IntializeForm(dgvSummary, intYear, cboNoofQuater)
                    Call clearObject()
                    mblnDirty = False
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' gf_CloseForm asks about unsaved changes: Yes runs Save and Close, No discards the dirty
    ''' flag, and any other answer leaves the flag set. ClickTime stays raised meanwhile so
    ''' tabpDetails_Leave stays silent.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ClickTime = 1
        Dim dlgClose As Windows.Forms.DialogResult = FMergeBusiness.clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            mblnDirty = False
        End If
        ClickTime = 0
    End Sub

    ''' <summary>
    ''' Loads the next summary row with the same flag handling as a double-click, then reapplies the
    ''' lock rules; at the last row nothing is loaded, but the rules are applied again to the
    ''' current year.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
            sFinYearCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value
            intNoofQuater = 0
            firstloadValidationdgvQuater = 0
            RetrieveFormData(sFinYearCode)
            firstloadValidationdgvQuater = 1
            intNoofQuater = 1
            iCurRow = iCurRow + 1
        End If
        If CInt(FMergeBusiness.clsExtended.IsDBNumberNull(sFinYearCode)) = pclsFinancialSetup.checkMinFiscalID Then
            Call DisableControl()
        Else
            Call EnableControl()
            dtpSDate.Enabled = False
            txtFiscalYear.Enabled = False
            txtFiscalYear.ReadOnly = True
            txtFiscalYear.BackColor = SystemColors.Window
            txtFiscalYear.Focus()
        End If
        mblnDirty = False
    End Sub

    ''' <summary>
    ''' Loads the previous summary row; for editable years only the start date is locked here,
    ''' whereas Down also locks the fiscal year text.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        If iCurRow > 0 Then
            sFinYearCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value
            intNoofQuater = 0
            firstloadValidationdgvQuater = 0
            RetrieveFormData(sFinYearCode)
            firstloadValidationdgvQuater = 1
            intNoofQuater = 1
            iCurRow = iCurRow - 1
        End If
        If CInt(FMergeBusiness.clsExtended.IsDBNumberNull(sFinYearCode)) = pclsFinancialSetup.checkMinFiscalID Then
            Call DisableControl()
        Else
            Call EnableControl()
            dtpSDate.Enabled = False
        End If
        mblnDirty = False
    End Sub

    ''' <summary>
    ''' Calls gf_RetrieveRecord with "Case1", passing the grids, combo, code list and hidden grid,
    ''' and copies FiscalYear, StartDate, EndDate and YearLock from the first row of its first
    ''' table; a second call with "Case2" follows. Setting the controls raises their change events,
    ''' hence the flags callers lower.
    ''' </summary>
    Private Sub RetrieveFormData(ByVal sFinCode As String)
        Dim dsTemp As DataSet
        Dim drTemp As DataRow
        With pclsFinancialSetup
            dsTemp = .gf_RetrieveRecord(sFinYearCode, "Case1", dgvPeriod, dgvQuater, cboNoofQuater, TemparList, TempDGVPeriod, colEndPeriod)

            If dsTemp.Tables(0).Rows.Count > 0 Then
                drTemp = dsTemp.Tables(0).Rows(0)
                txtFiscalYear.Text = FMergeBusiness.clsExtended.IsDBStrNull(drTemp.Item("FiscalYear"))
                ' Setting dtpEDate raises dtpEDate_ValueChanged, which reshapes the period grid
                ' only when the grid already has rows.
                dtpSDate.Value = CDate(FMergeBusiness.clsExtended.IsDBStrNull(CDate(drTemp.Item("StartDate"))))
                dtpEDate.Value = CDate(FMergeBusiness.clsExtended.IsDBStrNull(CDate(drTemp.Item("EndDate"))))
                chkYearLock.Checked = CBool(FMergeBusiness.clsExtended.IsDBStrNull(drTemp.Item("YearLock")))
                drTemp = Nothing
            End If
            dsTemp.Dispose()
            dsTemp = .gf_RetrieveRecord(sFinYearCode, "Case2", dgvPeriod, dgvQuater, cboNoofQuater, TemparList, TempDGVPeriod, colEndPeriod)
        End With

    End Sub

    ''' <summary>
    ''' Handles SelectedValueChanged despite its name. While the gate is open it needs a fiscal year
    ''' and a start before the end, otherwise it marks the field and empties the periods; for a new
    ''' year it regenerates calendar-month periods, then rebuilds the quarters from the month span.
    ''' </summary>
    Private Sub cboNoofQuater_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboNoofQuater.SelectedValueChanged
        ' If the box was ticked, unticking it raises chkCrossMonth_CheckedChanged, which runs the
        ' "Edit" uncross on the existing rows first.
        chkCrossMonth.Checked = False
        Dim sType As String
        If intNoofQuater = 1 Then
            If txtFiscalYear.Text = "" Then
                fMdiForm.ErrorProvider.SetError(txtFiscalYear, FMergeBusiness.clsError.resourcesError.GetString("InvalidtxtfiscalYear"))
                dgvPeriod.Rows.Clear()
                Exit Sub
            ElseIf dtpSDate.Value >= dtpEDate.Value Then
                fMdiForm.ErrorProvider.SetError(dtpEDate, FMergeBusiness.clsError.resourcesError.GetString("InvalidQuarterE_S_Date"))
                dgvPeriod.Rows.Clear()
                Exit Sub
            End If

            If Double_Click <> 1 Then
                sType = "New"
                UncrossMonthChanged(sType, dgvPeriod, TempDGVPeriod)
            End If
            ' Assigning False stores 0 in the Integer flag.
            firstloadValidationdgvQuater = False
            QuaterChangedFirst()
            My.Forms.mdiMain.ErrorProvider.Clear()
            fMdiForm.ErrorProvider.Clear()
        End If
    End Sub

    Private Sub chkCrossMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCrossMonth.CheckedChanged
        str(0) = 0

        ' Needs a year and both grids filled. Checking changes period dates (a mid-month start also
        ' drops surplus rows and rebuilds the quarters); unchecking rebuilds the quarters from the row count.
        If txtFiscalYear.Text <> "" And dgvPeriod.Rows.Count <> 0 And dgvQuater.Rows.Count <> 0 Then
            If chkCrossMonth.Checked = True Then
                CrossMonthChanged(Double_Click, dgvPeriod)
            Else
                UncrossMonthChanged("Edit", dgvPeriod, TempDGVPeriod)
                firstloadValidationdgvQuater = 0
                QuaterChangedEdit(dgvPeriod.Rows.Count)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Appends rows after row i until the year end. Each new row takes the saved code at its index
    ''' in TemparList (or an empty code), number i+1, a start one day after the previous end and an
    ''' end one month later less a day, capped at the year end. i must be the last row's index,
    ''' because each pass reads row i-1 as the row just added; ByRef i is advanced.
    ''' </summary>
    Private Sub AddEndDateChanged(ByRef i As Integer, ByRef dgvPeriod As DrateTix.FMerge_DataGridViewEntry, ByRef dtpEDate As DateTimePicker)
        'Add row edit form
        Const intSeqPeriodCode As Integer = 0
        Const intSeqPeriodNo As Integer = 1
        Const intSeqStartDate As Integer = 2
        Const intSeqEndDate As Integer = 3
        Dim dtCheckDateEndDate As Date
        Dim strValue(4) As String
        ' Example: a last end of 30-Sep-2025 with year end 31-Dec-2025 adds 01-Oct to 31-Oct,
        ' 01-Nov to 30-Nov and 01-Dec to 31-Dec; an end already on the year end adds nothing.
        If CDate(dgvPeriod.Rows(i).Cells(intSeqEndDate).Value) < dtpEDate.Value Then
            While True
                i = i + 1
                If TemparList.Count - 1 >= i Then
                    strValue(intSeqPeriodCode) = CStr(TemparList(i))
                Else
                    strValue(intSeqPeriodCode) = ""
                End If

                strValue(intSeqPeriodNo) = CStr(i + 1)
                dtCheckDateEndDate = dgvPeriod.Rows(i - 1).Cells(intSeqEndDate).Value
                strValue(intSeqStartDate) = Format$(DateAdd(DateInterval.Day, 1, dtCheckDateEndDate), "dd-MMM-yyyy")
                dtCheckDateEndDate = DateAdd(DateInterval.Month, 1, DateAdd(DateInterval.Day, 1, dtCheckDateEndDate))
                dtCheckDateEndDate = DateAdd(DateInterval.Day, -1, dtCheckDateEndDate)
                If dtCheckDateEndDate > dtpEDate.Value Then
                    strValue(intSeqEndDate) = Format$(dtpEDate.Value, "dd-MMM-yyyy")
                Else
                    strValue(intSeqEndDate) = Format$(dtCheckDateEndDate, "dd-MMM-yyyy")
                End If
                dgvPeriod.Rows.Add(strValue)

                ' The capped value has already been written, so the final row ends exactly on the
                ' year end.
                If dtCheckDateEndDate >= dtpEDate.Value Then
                    Exit Sub
                End If
            End While
        End If
    End Sub

    ''' <summary>
    ''' Removes the rows after row i when CheckPeriodUsed accepts row i; otherwise it shows a
    ''' message, removes nothing and resets row i's end to its start plus one month less a day. A
    ''' negative i does nothing.
    ''' </summary>
    Private Sub RemoveEndDateChanged(ByRef i As Integer, ByRef dgvPeriod As DrateTix.FMerge_DataGridViewEntry)
        Dim dtDate As Date
        Dim j As Integer
        If i >= 0 Then
            If pclsFinancialSetup.CheckPeriodUsed(i, dgvPeriod, 0) = False Then
                gclsError.gf_ErrorHandler("InValidPeriodUsed", MessageBoxButtons.OK, MessageBoxIcon.Error)
                dtDate = DateAdd(DateInterval.Month, 1, dgvPeriod.Rows(i).Cells(2).Value)
                dtDate = DateAdd(DateInterval.Day, -1, dtDate)
                dgvPeriod.Rows(i).Cells(3).Value = Format$(dtDate, "dd-MMM-yyyy")
                Exit Sub
            Else
                'i : Selected Event Row
                For j = i To dgvPeriod.Rows.Count - 1
                    If dgvPeriod.CurrentRow.IsNewRow = False Then
                        If i <> dgvPeriod.Rows.Count - 1 Then
                            dgvPeriod.Rows.Remove(dgvPeriod.Rows(i + 1))
                        End If
                    End If
                Next
                dgvPeriod.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reshapes the existing rows when cross month is ticked. Rows that already start on the 1st
    ''' and end on their month's last day are left alone. If the first row starts on a 1st, rows are
    ''' renumbered and chained, keeping edited ends; otherwise each row becomes a one-month span
    ''' from the year start, surplus rows are removed and quarters rebuilt. Rows are only
    ''' overwritten, never added.
    ''' </summary>
    Private Sub CrossMonthChanged(ByRef Double_Click As Integer, ByRef dgvPeriod As DrateTix.FMerge_DataGridViewEntry)
        Dim CrossCheckValue As Integer
        Dim CrossCheckfull As Integer = 0
        Dim CrossValueTemp(4) As String
        Dim dtCheckEndDate As Date
        Dim i As Integer
        Dim dtCheckLastDateEndDateValue As Date

        If dgvPeriod.Rows.Count > 0 Then
            For i = 0 To dgvPeriod.Rows.Count - 1
                ' Day 0 of the following month is the last day of the row's month, and only the
                ' day parts are compared: an end of 30-Apr matches, 29-Apr does not.
                If Format(CDate(dgvPeriod.Rows(i).Cells(3).Value), "dd") <> Format(DateSerial(Year(dgvPeriod.Rows(i).Cells(3).Value), Month(dgvPeriod.Rows(i).Cells(3).Value) + 1, 0), "dd") Then
                    CrossCheckValue = CrossCheckValue + 1
                ElseIf Format(CDate(dgvPeriod.Rows(i).Cells(2).Value), "dd") <> Format(DateSerial(Year(dgvPeriod.Rows(i).Cells(2).Value), Month(dgvPeriod.Rows(i).Cells(2).Value), 1), "dd") Then
                    CrossCheckValue = CrossCheckValue + 1
                End If
            Next
            If CrossCheckValue = 0 Then Exit Sub
        End If
        ' The right side is day 1 of the start month, so this tests whether the first period
        ' starts on the 1st.
        If Format(CDate(dgvPeriod.Rows(0).Cells(2).Value), "dd") = Format(DateSerial(Year(dtpSDate.Value), Month(dtpSDate.Value), 1), "dd") Then
            If dgvPeriod.Rows.Count > 0 Then
                While True
                    CrossCheckfull = CrossCheckfull + 1
                    dgvPeriod.Rows(CrossCheckfull - 1).Cells(1).Value = CrossCheckfull
                    If CrossCheckfull = 1 Then
                        dgvPeriod.Rows(CrossCheckfull - 1).Cells(2).Value = Format(CDate(dgvPeriod.Rows(CrossCheckfull - 1).Cells(2).Value), "dd-MMM-yyyy")
                    Else
                        dgvPeriod.Rows(CrossCheckfull - 1).Cells(2).Value = Format(DateAdd("d", 1, CrossValueTemp(3)), "dd-MMM-yyyy")
                    End If
                    ' An empty end in the hidden grid converts to the default Date, which ends the
                    ' pass.
                    If CDate(TempDGVPeriod.Rows(CrossCheckfull - 1).Cells(3).Value) = Nothing Then
                        Exit Sub
                    ElseIf CDate(dgvPeriod.Rows(CrossCheckfull - 1).Cells(3).Value) = CDate(TempDGVPeriod.Rows(CrossCheckfull - 1).Cells(3).Value) Then
                        dtCheckEndDate = DateAdd(DateInterval.Month, 1, dgvPeriod.Rows(CrossCheckfull - 1).Cells(2).Value)
                        dtCheckEndDate = DateAdd(DateInterval.Day, -1, dtCheckEndDate)
                        If CDate(dgvPeriod.Rows(CrossCheckfull - 1).Cells(3).Value) <= dtCheckEndDate Then
                            dtCheckLastDateEndDateValue = dgvPeriod.Rows(CrossCheckfull - 1).Cells(3).Value
                        Else
                            dtCheckLastDateEndDateValue = DateAdd(DateInterval.Month, 1, dgvPeriod.Rows(CrossCheckfull - 1).Cells(2).Value)
                            dtCheckLastDateEndDateValue = DateAdd(DateInterval.Day, -1, dtCheckLastDateEndDateValue)
                        End If
                    Else
                        dtCheckLastDateEndDateValue = dgvPeriod.Rows(CrossCheckfull - 1).Cells(3).Value
                    End If

                    ' Capped at the year end; the loop stops at the first row that reaches it.
                    If dtCheckLastDateEndDateValue > dtpEDate.Value Then
                        dgvPeriod.Rows(CrossCheckfull - 1).Cells(3).Value = Format(dtpEDate.Value, "dd-MMM-yyyy")
                        CrossValueTemp(3) = Format(dtpEDate.Value, "dd-MMM-yyyy")
                    Else
                        dgvPeriod.Rows(CrossCheckfull - 1).Cells(3).Value = Format(dtCheckLastDateEndDateValue, "dd-MMM-yyyy")
                        CrossValueTemp(3) = Format(dtCheckLastDateEndDateValue, "dd-MMM-yyyy")
                    End If

                    If dtCheckLastDateEndDateValue >= dtpEDate.Value Then
                        Exit While
                    End If
                End While
            End If
        Else
            ' Example: 15-Jan-2025 to 14-Jan-2026 turns the 13 calendar rows into 12 spans, 15-Jan
            ' to 14-Feb through 15-Dec to 14-Jan-2026, and the thirteenth row is removed.
            Dim lngCrossMonth As Integer
            lngCrossMonth = DateDiff(DateInterval.Month, dtpSDate.Value, dtpEDate.Value)

            If dgvPeriod.Rows.Count > 0 Then
                While True
                    CrossCheckfull = CrossCheckfull + 1
                    dgvPeriod.Rows(CrossCheckfull - 1).Cells(1).Value = CrossCheckfull
                    ' Each end is counted from the year start shifted by the row's number of
                    ' months, while each start after the first is the previous end plus one day.
                    dtCheckEndDate = DateAdd(DateInterval.Month, CrossCheckfull - 1, dtpSDate.Value)

                    If CrossCheckfull = 1 Then
                        dgvPeriod.Rows(CrossCheckfull - 1).Cells(2).Value = Format(dtCheckEndDate, "dd-MMM-yyyy")
                    Else
                        dgvPeriod.Rows(CrossCheckfull - 1).Cells(2).Value = Format(DateAdd("d", 1, CrossValueTemp(3)), "dd-MMM-yyyy")
                    End If
                    dtCheckEndDate = DateAdd(DateInterval.Month, 1, dtCheckEndDate)
                    dtCheckEndDate = DateAdd(DateInterval.Day, -1, dtCheckEndDate)

                    If dtCheckEndDate > dtpEDate.Value Then
                        dgvPeriod.Rows(CrossCheckfull - 1).Cells(3).Value = Format(dtpEDate.Value, "dd-MMM-yyyy")
                        CrossValueTemp(3) = Format(dtpEDate.Value, "dd-MMM-yyyy")
                    Else
                        dgvPeriod.Rows(CrossCheckfull - 1).Cells(3).Value = Format(dtCheckEndDate, "dd-MMM-yyyy")
                        CrossValueTemp(3) = Format(dtCheckEndDate, "dd-MMM-yyyy")
                    End If

                    If dtCheckEndDate >= dtpEDate.Value Then
                        Exit While
                    End If
                End While
                ' Rows past the one reaching the year end are dropped through
                ' RemoveEndDateChanged, and quarters are rebuilt from the remaining count.
                If dgvPeriod.Rows.Count > CrossCheckfull Then
                    RemoveEndDateChanged(CrossCheckfull - 1, dgvPeriod)
                End If
                firstloadValidationdgvQuater = 0
                QuaterChangedEdit(dgvPeriod.Rows.Count)
            End If
        End If
    End Sub

    ''' <summary>
    ''' "New" discards both grids and builds calendar-month rows from the year start, copying each
    ''' into TempDGVPeriod as the reference layout. "Edit" rewrites existing rows into calendar
    ''' months in place, unless they already are, without adding or removing rows. Each end is its
    ''' month's last day capped at the year end, and generation stops at the first row reaching it.
    ''' </summary>
    Private Sub UncrossMonthChanged(ByRef stype As String, ByRef dgvPeriod As DrateTix.FMerge_DataGridViewEntry, ByRef TempDGVPeriod As DataGridView)
        If stype = "New" Then
            dgvPeriod.Rows.Clear()
            TempDGVPeriod.Rows.Clear()
            Dim Uncross As Integer = 0
            Dim UncrossValueTemp(4) As String
            Dim dtUnCheckEndDate As Date
            Dim UncrossMonth As Integer

            UncrossMonth = DateDiff(DateInterval.Month, dtpSDate.Value, dtpEDate.Value)

            While True
                Uncross = Uncross + 1
                ' Element 0, the period code, is never set, so generated rows carry no code.
                UncrossValueTemp(1) = Uncross
                dtUnCheckEndDate = DateAdd(DateInterval.Month, Uncross - 1, dtpSDate.Value)

                If Uncross = 1 Then
                    UncrossValueTemp(2) = Format(dtUnCheckEndDate, "dd-MMM-yyyy")
                Else
                    UncrossValueTemp(2) = Format(DateAdd("d", 1, UncrossValueTemp(3)), "dd-MMM-yyyy")
                End If
                ' Day 1 of the next month less one day is the month's last day. Example:
                ' 15-Jan-2025 to 14-Jan-2026 gives 15-Jan to 31-Jan, eleven whole months, then
                ' 01-Jan-2026 to 14-Jan-2026, 13 rows in all.
                dtUnCheckEndDate = DateAdd("d", -1, DateSerial(Year(dtUnCheckEndDate), Month(dtUnCheckEndDate) + 1, 1))

                If dtUnCheckEndDate > dtpEDate.Value Then
                    UncrossValueTemp(3) = Format(dtpEDate.Value, "dd-MMM-yyyy")
                Else
                    UncrossValueTemp(3) = Format(dtUnCheckEndDate, "dd-MMM-yyyy")
                End If

                dgvPeriod.Rows.Add(UncrossValueTemp)
                TempDGVPeriod.Rows.Add(UncrossValueTemp)

                If dtUnCheckEndDate >= dtpEDate.Value Then
                    Exit While
                End If
            End While

        ElseIf stype = "Edit" Then
            Dim UncrossCount As Integer
            Dim j As Integer
            If dgvPeriod.Rows.Count > 0 Then
                For j = 0 To dgvPeriod.Rows.Count - 1
                    If Format(CDate(dgvPeriod.Rows(j).Cells(3).Value), "dd") <> Format(DateSerial(Year(dgvPeriod.Rows(j).Cells(3).Value), Month(dgvPeriod.Rows(j).Cells(3).Value) + 1, 0), "dd") Then
                        UncrossCount = UncrossCount + 1
                    ElseIf Format(CDate(dgvPeriod.Rows(j).Cells(2).Value), "dd") <> Format(DateSerial(Year(dgvPeriod.Rows(j).Cells(2).Value), Month(dgvPeriod.Rows(j).Cells(2).Value), 1), "dd") Then
                        UncrossCount = UncrossCount + 1
                    End If
                Next
                ' Rows already aligned to calendar months need no rewrite.
                If UncrossCount = 0 Then Exit Sub
            End If

            Dim Uncross As Integer = 0
            Dim UncrossValueTempEdit(4) As String
            Dim dtUnCheckEndDateEdit As Date

            Dim UncrossMonthEdit As Integer
            UncrossMonthEdit = DateDiff(DateInterval.Month, dtpSDate.Value, dtpEDate.Value)

            If dgvPeriod.Rows.Count > 0 Then
                While True
                    Uncross = Uncross + 1
                    dgvPeriod.Rows(Uncross - 1).Cells(1).Value = Uncross
                    dtUnCheckEndDateEdit = DateAdd(DateInterval.Month, Uncross - 1, dtpSDate.Value)

                    If Uncross = 1 Then
                        dgvPeriod.Rows(Uncross - 1).Cells(2).Value = Format(dtUnCheckEndDateEdit, "dd-MMM-yyyy")
                    Else
                        dgvPeriod.Rows(Uncross - 1).Cells(2).Value = Format(DateAdd("d", 1, UncrossValueTempEdit(3)), "dd-MMM-yyyy")
                    End If
                    dtUnCheckEndDateEdit = DateAdd("d", -1, DateSerial(Year(dtUnCheckEndDateEdit), Month(dtUnCheckEndDateEdit) + 1, 1))

                    If dtUnCheckEndDateEdit >= dtpEDate.Value Then
                        dgvPeriod.Rows(Uncross - 1).Cells(3).Value = Format(dtpEDate.Value, "dd-MMM-yyyy")
                        UncrossValueTempEdit(3) = Format(dtpEDate.Value, "dd-MMM-yyyy")
                    Else
                        dgvPeriod.Rows(Uncross - 1).Cells(3).Value = Format(dtUnCheckEndDateEdit, "dd-MMM-yyyy")
                        UncrossValueTempEdit(3) = Format(dtUnCheckEndDateEdit, "dd-MMM-yyyy")
                    End If

                    If dtUnCheckEndDateEdit >= dtpEDate.Value Then
                        Exit While
                    End If
                End While
            End If
        End If
    End Sub

    ''' <summary>
    ''' Splits N periods into (selected index + 1) quarters of N \ quarters each, with any remainder
    ''' added to the last one, and refills colEndPeriod's choices with 1 to N. Example: 12 in 4
    ''' gives 1-3, 4-6, 7-9, 10-12; 13 in 4 gives 1-3, 4-6, 7-9, 10-13.
    ''' </summary>
    Private Sub QuaterChangedFirst()
        dgvQuater.Rows.Clear()
        Dim roundingValue As Integer
        Dim cutValue As Integer
        Dim MonthChange As Integer = 0
        Dim QauterChangedValue(2) As String
        Dim CrossMonthValue As Integer
        Dim seqQuaterFirst As Integer
        Dim strFirstSQ As String
        Dim strFirstEQ As String
        Dim i As Integer
        Dim strFirstSQElse As String
        Dim strFirstEQElse As String
        Dim j As Integer
        ' Whole-month difference plus one: 01-Jan-2025 to 31-Dec-2025 gives 11 + 1 = 12, and
        ' 15-Jan-2025 to 14-Jan-2026 gives 13, matching the calendar rows generated for it.
        CrossMonthValue = DateDiff(DateInterval.Month, dtpSDate.Value, dtpEDate.Value) + 1

        ' Index 0 in the combo means a single quarter covering every period.
        roundingValue = CrossMonthValue Mod (cboNoofQuater.SelectedIndex + 1)
        colEndPeriod.Items.Clear()
        For seqQuaterFirst = 0 To CrossMonthValue - 1
            colEndPeriod.Items.Add(seqQuaterFirst + 1)
        Next

        cutValue = CrossMonthValue \ (cboNoofQuater.SelectedIndex + 1)

        If roundingValue = 0 Then
            strFirstSQ = 1
            strFirstEQ = cutValue
            For i = 0 To cboNoofQuater.SelectedIndex
                MonthChange = MonthChange + 1
                QauterChangedValue(0) = "Quarter " & CStr(MonthChange)
                QauterChangedValue(1) = strFirstSQ
                dgvQuater.Rows.Add(QauterChangedValue)
                dgvQuater.Rows(MonthChange - 1).Cells(2).Value = CInt(strFirstEQ)
                strFirstSQ = CDbl(strFirstEQ) + 1
                strFirstEQ = cutValue + CDbl(strFirstEQ)
            Next i
            ' Only the even split turns the last-quarter check back on here.
            firstloadValidationdgvQuater = 1
        Else
            strFirstSQElse = 1
            strFirstEQElse = cutValue
            For j = 0 To cboNoofQuater.SelectedIndex
                MonthChange = MonthChange + 1
                QauterChangedValue(0) = "Quarter " & CStr(MonthChange)
                QauterChangedValue(1) = strFirstSQElse
                dgvQuater.Rows.Add(QauterChangedValue)
                If j = cboNoofQuater.SelectedIndex Then
                    ' The last quarter absorbs the remainder by ending at N instead of at its
                    ' multiple of the cut.
                    dgvQuater.Rows(MonthChange - 1).Cells(2).Value = CrossMonthValue
                Else
                    dgvQuater.Rows(MonthChange - 1).Cells(2).Value = CInt(strFirstEQElse)
                End If
                strFirstSQElse = CDbl(strFirstEQElse) + 1
                strFirstEQElse = CDbl(strFirstEQElse) + cutValue
            Next j
        End If

    End Sub
    ''' <summary>
    ''' Same split as QuaterChangedFirst, but N is the period row count k, so quarters follow rows
    ''' that were added, removed or reshaped; firstloadValidationdgvQuater is left as it is.
    ''' Example: 10 rows in 4 quarters gives 1-2, 3-4, 5-6, 7-10.
    ''' </summary>
    Private Sub QuaterChangedEdit(ByRef k As Integer)

        dgvQuater.Rows.Clear()
        Dim roundingValue As Integer
        Dim cutValue As Integer
        Dim MonthChange As Integer = 0
        Dim QauterChangedValue(2) As String
        Dim CrossMonthValue As Integer
        Dim seqQuaterFirst As Integer
        Dim strFirstSQ As String
        Dim strFirstEQ As String
        Dim i As Integer
        Dim strFirstSQElse As String
        Dim strFirstEQElse As String
        Dim j As Integer

        CrossMonthValue = k
        roundingValue = CrossMonthValue Mod (cboNoofQuater.SelectedIndex + 1)
        colEndPeriod.Items.Clear()
        For seqQuaterFirst = 0 To CrossMonthValue - 1
            colEndPeriod.Items.Add(seqQuaterFirst + 1)
        Next

        cutValue = CrossMonthValue \ (cboNoofQuater.SelectedIndex + 1)

        If roundingValue = 0 Then
            strFirstSQ = 1
            strFirstEQ = cutValue
            For i = 0 To cboNoofQuater.SelectedIndex
                MonthChange = MonthChange + 1
                QauterChangedValue(0) = "Quarter " & CStr(MonthChange)
                QauterChangedValue(1) = strFirstSQ
                dgvQuater.Rows.Add(QauterChangedValue)
                dgvQuater.Rows(MonthChange - 1).Cells(2).Value = CInt(strFirstEQ)
                strFirstSQ = CDbl(strFirstEQ) + 1
                strFirstEQ = cutValue + CDbl(strFirstEQ)
            Next i
        Else
            strFirstSQElse = 1
            strFirstEQElse = cutValue
            For j = 0 To cboNoofQuater.SelectedIndex
                MonthChange = MonthChange + 1
                QauterChangedValue(0) = "Quarter " & CStr(MonthChange)
                QauterChangedValue(1) = strFirstSQElse
                dgvQuater.Rows.Add(QauterChangedValue)
                If j = cboNoofQuater.SelectedIndex Then
                    dgvQuater.Rows(MonthChange - 1).Cells(2).Value = CrossMonthValue
                Else
                    dgvQuater.Rows(MonthChange - 1).Cells(2).Value = CInt(strFirstEQElse)
                End If
                strFirstSQElse = CDbl(strFirstEQElse) + 1
                strFirstEQElse = CDbl(strFirstEQElse) + cutValue
            Next j
        End If

    End Sub

    ''' <summary>
    ''' A new year (empty code) gets every entry control; a saved year gets them only when
    ''' gf_IsMaxYear accepts its code, otherwise all are disabled. The delete button is shown in
    ''' both cases.
    ''' </summary>
    Private Sub EnableControl()
        Dim blnFinYearMin As Boolean
        If sFinYearCode = "" Then
            txtFiscalYear.Enabled = True
            dtpSDate.Enabled = True
            dtpEDate.Enabled = True
            cboNoofQuater.Enabled = True
            chkCrossMonth.Enabled = True
            dgvPeriod.Enabled = True
            dgvQuater.Enabled = True
        Else
            blnFinYearMin = pclsFinancialSetup.gf_IsMaxYear(sFinYearCode)
            If blnFinYearMin = True Then
                txtFiscalYear.Enabled = True
                dtpSDate.Enabled = True
                dtpEDate.Enabled = True
                cboNoofQuater.Enabled = True
                chkCrossMonth.Enabled = True
                dgvPeriod.Enabled = True
                dgvQuater.Enabled = True
            Else
                txtFiscalYear.Enabled = False
                dtpSDate.Enabled = False
                dtpEDate.Enabled = False
                cboNoofQuater.Enabled = False
                chkCrossMonth.Enabled = False
                dgvPeriod.Enabled = False
                dgvQuater.Enabled = False
            End If
        End If
        tlbBsForm.ShowDeleteButton = True
    End Sub

    ''' <summary>
    ''' Locks every entry control and hides delete; used for the earliest year.
    ''' </summary>
    Private Sub DisableControl()
        txtFiscalYear.Enabled = False
        dtpSDate.Enabled = False
        dtpEDate.Enabled = False
        cboNoofQuater.Enabled = False
        chkCrossMonth.Enabled = False
        dgvPeriod.Enabled = False
        dgvQuater.Enabled = False
        tlbBsForm.ShowDeleteButton = False
    End Sub

    ''' <summary>
    ''' Reshapes the periods when the year end moves. If the last row ends on or before the new end,
    ''' rows are appended up to it; otherwise the last row ending on or before it is found,
    ''' everything after the following row is removed and that row is trimmed. Quarters are then
    ''' rebuilt from the row count.
    ''' </summary>
    Private Sub dtpEDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpEDate.ValueChanged
        firstloadValidationdgvQuater = 0
        Dim i As Integer
        Dim PeriodTotalRow As Integer
        PeriodTotalRow = dgvPeriod.Rows.Count
        ' Before any quarter count has generated rows there is nothing to reshape.
        If PeriodTotalRow = 0 Then Exit Sub

        If CDate(dgvPeriod.Rows(PeriodTotalRow - 1).Cells(3).Value) <= dtpEDate.Value Then
            AddEndDateChanged(PeriodTotalRow - 1, dgvPeriod, dtpEDate)
            str(0) = dgvPeriod.Rows.Count - 1
            QuaterChangedEdit(dgvPeriod.Rows.Count)
        Else
            ' If no row qualifies, the loop leaves i at -1, so removal starts after row 0.
            For i = dgvPeriod.Rows.Count - 1 To 0 Step -1
                If CDate(dgvPeriod.Rows(i).Cells(3).Value) <= dtpEDate.Value Then
                    Exit For
                End If
            Next
            RemoveEndDateChanged(i + 1, dgvPeriod)
            ' Example: monthly rows for 2025 with the end moved to 15-Oct-2025 find September at
            ' index 8, remove November and December, and set October's end to 15-Oct-2025; that
            ' write re-raises dgvPeriod_CellValueChanged.
            If i + 1 = dgvPeriod.Rows.Count - 1 AndAlso CDate(dgvPeriod.Rows(i + 1).Cells(3).Value) > dtpEDate.Value Then
                dgvPeriod.Rows(i + 1).Cells(3).Value = Format$(dtpEDate.Value, "dd-MMM-yyyy")
            End If
            str(0) = dgvPeriod.Rows.Count - 1
            QuaterChangedEdit(dgvPeriod.Rows.Count)
        End If
    End Sub

    ''' <summary>
    ''' Edits to these controls mark the form dirty and clear error marks; loads and generated rows
    ''' raise the same events, so loaders reset the flag afterwards. dtpEDate and cboNoofQuater have
    ''' other handlers for the same events.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpEDate.ValueChanged, _
                                                                               txtFiscalYear.TextChanged, _
                                                                               dgvPeriod.Validated, _
                                                                               dgvQuater.Validated, _
                                                                               cboNoofQuater.SelectedValueChanged

        mblnDirty = FMergeBusiness.clsData.Modified.Yes
        fMdiForm.ErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Leaving the details page while the tab strip has focus asks about unsaved changes; Yes runs
    ''' Save and New, any other answer discards the flag. The Close button's ClickTime skips this.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        If ClickTime = 1 Then
        ElseIf tabInfomation.Focused = True Then
            If FMergeBusiness.clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                mblnDirty = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Ticking the box fetches "Case3"; when its CountYear equals the summary row count less one, a
    ''' message is shown and the box is unticked. Unticking does nothing further.
    ''' </summary>
    Private Sub chkYearLock_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkYearLock.CheckedChanged
        Dim dsTemp As DataSet
        If checkYearLock = 0 Then Exit Sub
        If chkYearLock.Checked = True Then
            dsTemp = pclsFinancialSetup.gf_RetrieveRecord(sFinYearCode, "Case3", dgvPeriod, dgvQuater, cboNoofQuater, TemparList, TempDGVPeriod, colEndPeriod)
            If CInt(dsTemp.Tables(0).Rows(0).Item("CountYear")) = dgvSummary.dgvData.RowCount - 1 Then
                gclsError.gf_ErrorHandler("InvalidYearLock", MessageBoxButtons.OK, MessageBoxIcon.Error)
                chkYearLock.Checked = False
            End If
        End If
    End Sub

#End Region

End Class
