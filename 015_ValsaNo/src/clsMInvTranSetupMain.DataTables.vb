' Builds the empty in-memory tables and grid layouts that a transaction setup screen fills and
' reads. It also loads a disposal schedule with one row per financial period, configures two
' period and year lookups, and totals the debit and credit columns of a journal grid. Each table
' builder creates a new DataTable into its ByRef argument with a fixed column schema, so callers
' keep using the variable they passed in. gf_IntializeForm must rebuild the disposal grid and
' schedule table before filling them, because its loop writes to columns by the names those two
' builders create. Queries filter on GroupId and other values that are not declared here.
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports DrateTix

Partial Public Class clsMInvTranSetupMain
    Inherits clsData
#Region "Initialize Useful Life DataTable"
    ''' <summary>
    ''' Replaces whatever the caller's variable held with a new, empty table. The function has no
    ''' Return, so its Boolean result is always the default False, and any exception is discarded,
    ''' leaving a partly built table. Fin_Period_Code is a String column here, so rows copied from
    ''' tables that use Int32 for it need conversion.
    ''' </summary>
    Public Function gf_IntializeUsefulLifeDataTable(ByRef dtUsefulLife As DataTable) As Boolean
        Try

            dtUsefulLife = New DataTable
            With dtUsefulLife
                With .Columns
                    .Add("Fin_Period_Code", Type.GetType("System.String"))
                    .Add("TotalUsefulLife", Type.GetType("System.Int32"))
                    .Add("PeriodLapsed", Type.GetType("System.Int32"))
                    .Add("RemainUsefulLife", Type.GetType("System.Int32"))
                    .Add("UPRAmt", Type.GetType("System.Double"))
                    .Add("ManualEachPeriod", Type.GetType("System.Boolean"))
                End With
            End With

        Catch ex As Exception
        End Try
    End Function
#End Region
#Region "Initialize DataTable"
    ''' <summary>
    ''' Creates the edit adjustment pair. The main table pairs each account code column with an
    ''' amount column, for example Fin_DeferTaxCode with DeferTaxAmt. The detail table holds one
    ''' journal line per account, with local and forex debit and credit. As elsewhere, the result is
    ''' always False and errors are swallowed.
    ''' </summary>
    Public Function gf_IntializeDataTable(ByRef dtEditAdjMain As DataTable, ByRef dtEditAdjDetail As DataTable) As Boolean
        Try
            dtEditAdjMain = New DataTable
            dtEditAdjDetail = New DataTable

            With dtEditAdjMain
                With .Columns
                    .Add("Fin_Period_Code", Type.GetType("System.Int32"))
                    .Add("Fin_SalesCode", Type.GetType("System.Int32"))
                    .Add("SalesDisposalProceedAmt", Type.GetType("System.Double"))
                    .Add("Fin_PurchaseOriCostCode", Type.GetType("System.Int32"))
                    .Add("PurchaseOriCostAmt", Type.GetType("System.Double"))
                    .Add("Fin_OriAccDepnCode", Type.GetType("System.Int32"))
                    .Add("OriAccDepnAmt", Type.GetType("System.Double"))
                    .Add("Fin_UnrealProfCode", Type.GetType("System.Int32"))
                    .Add("UnrealProfAmt", Type.GetType("System.Double"))
                    .Add("Fin_DeferTaxCode", Type.GetType("System.Int32"))
                    .Add("DeferTaxAmt", Type.GetType("System.Double"))
                    .Add("Fin_TaxExpensesCode", Type.GetType("System.Int32"))
                    .Add("Fin_DepnCode", Type.GetType("System.Int32"))
                    .Add("Fin_AccDepnCode", Type.GetType("System.Int32"))
                End With
            End With

            With dtEditAdjDetail
                With .Columns
                    .Add("Fin_Period_Code", Type.GetType("System.Int32"))
                    .Add("Fin_COA_Code", Type.GetType("System.Int32"))
                    .Add("Debit", Type.GetType("System.Double"))
                    .Add("Credit", Type.GetType("System.Double"))
                    .Add("Forex_Rate", Type.GetType("System.Double"))
                    .Add("Forex_Debit", Type.GetType("System.Double"))
                    .Add("Forex_Credit", Type.GetType("System.Double"))
                End With
            End With
        Catch ex As Exception
        End Try
    End Function
#End Region
#Region "Initialize the Form"
    ''' <summary>
    ''' Rebuilds the disposal grid and schedule table, then adds one row to each for every period of
    ''' the group whose code is at or after the period chosen in cboPeriod. The grid row and the
    ''' table row get the same values, so the two stay in step.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef dgvDispSchedule As DrateTix.FMerge_DataGridViewEntry, ByRef dtDispSchedule As DataTable) As Boolean
        Try
            Dim dsTemp As DataSet = New DataSet
            Dim xSQL As String

            ' Clears the grid and recreates its columns; the loop below depends on the names
            ' created there.
            gf_initializeDispDGV(dgvDispSchedule)

            ' Assigns a new table to the caller's variable, so any schedule rows already held are
            ' dropped.
            gf_IntializeDispScheduleDataTable(dtDispSchedule)

            ' ROW_NUMBER numbers the periods 1, 2, 3… by StartDate. The outer ORDER BY returns
            ' them in the same order, so loop index i holds RowNo i + 1.
            xSQL = "SELECT ROW_NUMBER() OVER(ORDER BY A.StartDate ASC) AS RowNo, Fin_Period_Code, A.Fin_Year_Code, FiscalPeriod " & _
                    "FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                    "WHERE A.GroupCode = '" & gf_SqlLiteral(GroupId) & "' AND Fin_Period_Code >= '" & gf_SqlLiteral(cboPeriod.Text("Fin_Period_Code")) & "' " & _
                    "ORDER BY A.StartDate"
            ' Values in the SQL are passed through gf_SqlLiteral so that a quote inside them
            ' cannot end the literal early.
            dsTemp = gf_ExecuteDataset(xSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim drNew As DataRow
                            Dim i As Integer

                            For i = 0 To .Rows.Count - 1
                                With .Rows(i)
                                    ' The grid was cleared and does not allow user-added rows, so
                                    ' the row just added is at index i and Rows(i) addresses it.
                                    dgvDispSchedule.Rows.Add()
                                    dgvDispSchedule.Rows(i).Cells("RowIndex").Value = .Item("RowNo")
                                    dgvDispSchedule.Rows(i).Cells("Fin_Period_Code").Value = .Item("Fin_Period_Code")
                                    dgvDispSchedule.Rows(i).Cells("Fin_Year_Code").Value = .Item("Fin_Year_Code")
                                    dgvDispSchedule.Rows(i).Cells("Period").Value = .Item("FiscalPeriod")
                                    ' Amounts start at zero in both the grid and the table;
                                    ' nothing is computed here.
                                    dgvDispSchedule.Rows(i).Cells("GainOnDisp").Value = 0
                                    dgvDispSchedule.Rows(i).Cells("PPECost").Value = 0
                                    dgvDispSchedule.Rows(i).Cells("AccDepn").Value = 0
                                    dgvDispSchedule.Rows(i).Cells("DTA").Value = 0
                                    dgvDispSchedule.Rows(i).Cells("TaxExp").Value = 0

                                    drNew = dtDispSchedule.NewRow()
                                    drNew.Item("RowIndex") = .Item("RowNo")
                                    drNew.Item("Fin_Period_Code") = .Item("Fin_Period_Code")
                                    drNew.Item("Fin_Year_Code") = .Item("Fin_Year_Code")
                                    drNew.Item("Period") = .Item("FiscalPeriod")
                                    ' PPECost, AccDepn, DTA and TaxExp are String columns in the
                                    ' schedule table, so these zeros are stored as text, while
                                    ' GainOnDisp stores a Double.
                                    drNew.Item("GainOnDisp") = 0
                                    drNew.Item("PPECost") = 0
                                    drNew.Item("AccDepn") = 0
                                    drNew.Item("DTA") = 0
                                    drNew.Item("TaxExp") = 0
                                    dtDispSchedule.Rows.Add(drNew)
                                End With
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Errors are reported through the shared handler, but the function still returns the
            ' default False whether or not it succeeds.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region
#Region "Initialize Disposal DGV"
    ''' <summary>
    ''' Lays out ten columns in a fixed order: three hidden key columns, a read-only Period column,
    ''' five read-only right-aligned amount columns formatted with FinmergeIntegerFormat, and a
    ''' button column. The names given here must match the Cells names used in gf_IntializeForm.
    ''' </summary>
    Private Function gf_initializeDispDGV(ByRef dgvDispSchedule As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim btnDisp As New DataGridViewButtonColumn

            'Designing btnDisp
            With btnDisp
                .HeaderText = "Disposal"
                .Text = "Disposal"
                ' Makes every row's button show the column Text "Disposal" instead of a cell
                ' value.
                .UseColumnTextForButtonValue = True
                ' An empty DataPropertyName leaves the button column unbound to any data source
                ' field.
                .DataPropertyName = ""
            End With

            With dgvDispSchedule
                ' Rows are cleared before columns, so calling this again rebuilds the grid from
                ' nothing instead of adding a second set of columns.
                .Rows.Clear()
                .Columns.Clear()
                ' Columns are inserted by index, so later statements refer to them by the same
                ' index; changing the order here shifts every width set below.
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "RowIndex"
                .Columns(0).Name = "RowIndex"
                .Columns(0).Visible = False

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(1).HeaderText = "Fin_Period_Code"
                .Columns(1).Name = "Fin_Period_Code"
                .Columns(1).Visible = False

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(2).HeaderText = "Fin_Year_Code"
                .Columns(2).Name = "Fin_Year_Code"
                .Columns(2).Visible = False

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(3).HeaderText = "Period"
                .Columns(3).Name = "Period"
                .Columns(3).ReadOnly = True

                .Columns.Insert(4, New DataGridViewTextBoxColumn)
                .Columns(4).HeaderText = "Gain on Disposal"
                .Columns(4).Name = "GainOnDisp"
                .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(4).DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns(4).ReadOnly = True

                .Columns.Insert(5, New DataGridViewTextBoxColumn)
                .Columns(5).HeaderText = "PPE Cost"
                .Columns(5).Name = "PPECost"
                .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(5).DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns(5).ReadOnly = True

                .Columns.Insert(6, New DataGridViewTextBoxColumn)
                .Columns(6).HeaderText = "Acc Depn"
                .Columns(6).Name = "AccDepn"
                .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(6).DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns(6).ReadOnly = True

                .Columns.Insert(7, New DataGridViewTextBoxColumn)
                .Columns(7).HeaderText = "DTA"
                .Columns(7).Name = "DTA"
                .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(7).DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns(7).ReadOnly = True

                .Columns.Insert(8, New DataGridViewTextBoxColumn)
                .Columns(8).HeaderText = "Tax Exp"
                .Columns(8).Name = "TaxExp"
                .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(8).DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns(8).ReadOnly = True

                ' The button column is the only one named after insertion, as "Disp"; cell-click
                ' handling can identify it by that name.
                .Columns.Insert(9, btnDisp)
                .Columns(9).Name = "Disp"

                ' This second clear has its own Try, so a failure here does not skip the width and
                ' option settings that follow.
                Try
                    .Rows.Clear()
                Catch ex As Exception

                End Try
                ' Only visible columns 3 to 9 get widths; the hidden columns 0 to 2 keep their
                ' defaults.
                .Columns(3).Width = 60
                .Columns(4).Width = 130
                .Columns(5).Width = 100
                .Columns(6).Width = 140
                .Columns(7).Width = 100
                .Columns(8).Width = 100
                .Columns(9).Width = 80
                ' With no new-row placeholder, Rows.Count equals the number of rows added in code,
                ' which keeps the grid and the schedule table the same length.
                .AllowUserToAddRows = False
                .RowHeadersVisible = False
            End With
        Catch ex As Exception

        End Try
    End Function
#End Region
#Region "Initialize Disposal DataTable"
    ''' <summary>
    ''' Creates the disposal adjustment pair. Unlike the edit pair, account codes are Strings in the
    ''' main table, and the detail table has an extra AccType column. FullyDisp and ManualTax are
    ''' text flags. The result is always False.
    ''' </summary>
    Public Function gf_IntializeDispDataTable(ByRef dtDispAdjMain As DataTable, ByRef dtDispAdjDetail As DataTable) As Boolean
        Try
            dtDispAdjMain = New DataTable
            dtDispAdjDetail = New DataTable

            With dtDispAdjMain
                With .Columns
                    .Add("Fin_Period_Code", Type.GetType("System.Int32"))
                    .Add("Fin_PPECostCode", Type.GetType("System.String"))
                    .Add("Fin_AccDepnCode", Type.GetType("System.String"))
                    .Add("Fin_GainLossDispCode", Type.GetType("System.String"))
                    .Add("Fin_DeferTaxCode", Type.GetType("System.String"))
                    .Add("Fin_TaxExpensesCode", Type.GetType("System.String"))
                    .Add("FullyDisp", Type.GetType("System.String"))
                    .Add("OriCostSalesAmt", Type.GetType("System.Double"))
                    .Add("DisposalProceedPurchaseAmt", Type.GetType("System.Double"))
                    .Add("OriDepnAmt", Type.GetType("System.Double"))
                    .Add("RealisedURPAmt", Type.GetType("System.Double"))
                    .Add("ManualTax", Type.GetType("System.String"))
                    .Add("TaxRealisedURPAmt", Type.GetType("System.Double"))
                End With
            End With

            With dtDispAdjDetail
                With .Columns
                    .Add("Fin_Period_Code", Type.GetType("System.Int32"))
                    .Add("Fin_COA_Code", Type.GetType("System.Int32"))
                    .Add("Debit", Type.GetType("System.Double"))
                    .Add("Credit", Type.GetType("System.Double"))
                    .Add("Forex_Rate", Type.GetType("System.Double"))
                    .Add("Forex_Debit", Type.GetType("System.Double"))
                    .Add("Forex_Credit", Type.GetType("System.Double"))
                    .Add("AccType", Type.GetType("System.Int32"))
                End With
            End With
        Catch ex As Exception
        End Try
    End Function
#End Region
#Region "Initialize Disposal Schedule DataTable"
    ''' <summary>
    ''' The column names match the grid built by gf_initializeDispDGV, so the fill loop can use one
    ''' name for both. The result is always False.
    ''' </summary>
    Public Function gf_IntializeDispScheduleDataTable(ByRef dtDispSchedule As DataTable) As Boolean
        Try
            dtDispSchedule = New DataTable
            With dtDispSchedule
                With .Columns
                    .Add("RowIndex", Type.GetType("System.Int32"))
                    .Add("Fin_Period_Code", Type.GetType("System.Int32"))
                    .Add("Fin_Year_Code", Type.GetType("System.Int32"))
                    .Add("Period", Type.GetType("System.String"))
                    .Add("GainOnDisp", Type.GetType("System.Double"))
                    .Add("PPECost", Type.GetType("System.String"))
                    .Add("AccDepn", Type.GetType("System.String"))
                    .Add("DTA", Type.GetType("System.String"))
                    .Add("TaxExp", Type.GetType("System.String"))
                End With
            End With


        Catch ex As Exception

        End Try
    End Function
#End Region
#Region "Initialization of Revised Period And Year"
    ''' <summary>
    ''' Points the period lookup at periods of the group from a starting period onward, within that
    ''' period's financial year. For a new record (bIsUpdate False) the start is
    ''' sFinCurrentPeriodCode; for an update it is the record's own period, sRecordPeriodCode. The
    ''' year lookup is limited to the FiscalYear equal to CurrentYear.
    ''' </summary>
    Private Function gf_InitializeRevisedLookUp(ByRef bIsUpdate As Boolean, ByRef cboRevisedPeriod As DrateTix.FMerge_LookUp, ByRef cboRevisedYear As DrateTix.FMerge_LookUp, ByRef sRecordPeriodCode As String) As Boolean

        Try
            Dim sPeriodCode As String

            With cboRevisedPeriod
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Period_Code, FiscalPeriod, StartDate FROM M_Period WITH (NOLOCK) "
                ' The clause ends in "AND " on purpose: the next assignment appends the period and
                ' year conditions to it.
                .WhereClause = "WHERE GroupCode = '" & gf_SqlLiteral(GroupId) & "' AND "
                If bIsUpdate = False Then
                    sPeriodCode = sFinCurrentPeriodCode
                Else
                    sPeriodCode = sRecordPeriodCode
                End If
                ' The year filter is derived from the same starting period. A start period late in
                ' a year therefore offers only the remaining periods of that year.
                .WhereClause = .WhereClause & "Fin_Period_Code >= '" & gf_SqlLiteral(sPeriodCode) & "' AND Fin_Year_Code = '" & gf_SqlLiteral(pclsCommonUseCode.gf_GetFinYearCode(sPeriodCode)) & "'"
                .OrderBy = "ORDER BY StartDate"
                .ReturnValue = "FiscalPeriod"
                ' Both lookups are given their current value together with the column they return,
                ' FiscalPeriod or FiscalYear.
                .ReturnID(CurrentPeriod, .ReturnValue)
            End With

            With cboRevisedYear
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Year_Code, FiscalYear, StartDate FROM M_Year WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & gf_SqlLiteral(GroupId) & "' AND FiscalYear = '" & gf_SqlLiteral(CurrentYear) & "'"
                .OrderBy = "ORDER BY StartDate"
                .ReturnValue = "FiscalYear"
                .ReturnID(CurrentYear, .ReturnValue)
            End With

        Catch ex As Exception

        End Try
    End Function
#End Region
#Region "SQL Literal"
    ''' <summary>
    ''' Doubles each single quote so the value stays inside a quoted SQL literal; for example, it's
    ''' becomes it''s. Convert.ToString turns Nothing into an empty string, so a missing value gives
    ''' '' instead of failing.
    ''' </summary>
    Private Function gf_SqlLiteral(ByVal oValue As Object) As String
        Return Convert.ToString(oValue).Replace("'", "''")
    End Function
#End Region
#Region "Debit And Credit Total Computation"
    ''' <summary>
    ''' Sums the Debit and Credit cells of every grid row into the two total boxes and shows their
    ''' difference as the variance. For example, debits 100 and 50 with a credit of 120 give totals
    ''' of 150 and 120 and a variance of 30. It returns True on success, and False after reporting
    ''' the error.
    ''' </summary>
    Public Function gf_VarTotalComputation(ByRef dgvJournalEntry As DrateTix.FMerge_DataGridViewEntry, ByRef txtTotalDebit As DrateTix.FMerge_NumberBox, ByRef txtTotalCredit As DrateTix.FMerge_NumberBox, ByRef txtVariance As DrateTix.FMerge_NumberBox) As Boolean
        Try
            Dim i As Integer

            ' Resets the totals so that repeated calls do not add onto earlier results.
            txtTotalDebit.Text = 0
            txtTotalCredit.Text = 0

            With dgvJournalEntry
                For i = 0 To .Rows.Count - 1
                    ' The running total is kept as the text box's text and read back through
                    ' IsDBNumberNull on each pass; empty cells are also passed through it.
                    txtTotalDebit.Text = IsDBNumberNull(txtTotalDebit.Text) + IsDBNumberNull(.Rows(i).Cells("Debit").Value)
                    txtTotalCredit.Text = IsDBNumberNull(txtTotalCredit.Text) + IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                Next
            End With

            ' Formatting happens only after the loop, so the running total stays as plain numeric
            ' text while it is re-read. Passing False as the digits argument means zero decimals,
            ' so 1234.5 is shown rounded to a whole number.
            txtTotalDebit.Text = FormatNumber(txtTotalDebit.Text, False)
            txtTotalCredit.Text = FormatNumber(txtTotalCredit.Text, False)
            ' The variance is computed from the already formatted, rounded totals, so it matches
            ' the figures shown rather than the raw sums.
            txtVariance.Text = FormatNumber(IsDBNumberNull(txtTotalDebit.Text) - IsDBNumberNull(txtTotalCredit.Text), False)
            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
#End Region
End Class
