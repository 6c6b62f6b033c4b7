' Loads the current company's financial years into one grid and the periods or quarters of a
' chosen year into another, and records the user's choices in shared global state. The year grid
' is filled first. The period grid is then rebuilt for a given year code, and its layout depends
' on gTransactionYearType. gf_CheckIsFirstYear can overwrite that setting with "Year" when the
' chosen year has the company's lowest year code. gf_UpdateRecord writes the chosen year to the
' group profile, while gf_UpdatePeriodRecord only sets globals, which UpdateStatusBar later copies
' out.
Imports System.Windows.Forms

Public Class clsFinancialYearSelection
    Inherits clsData

    ''' <summary>
    ''' Each of these base overrides has an empty body, so it returns its type's default: False for
    ''' the Boolean ones and Nothing for gf_RetrieveRecord.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function
    ''' <summary>
    ''' Clears both grids, so the period grid shows no columns from an earlier year until the other
    ''' overload refills it for a chosen year.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvFinYearSelection As DataGridView, ByRef dgvFinPeriodSelection As DataGridView) As Boolean


        Try
            Dim dsFinSelection As DataSet
            Dim sSQLStr As String
            Dim column As DataGridViewColumn
            Dim dgvButtonColFinSel As DataGridViewButtonColumn
            dgvFinPeriodSelection.Columns.Clear()
            dgvFinYearSelection.Columns.Clear()

            ' Style 106 turns the dates into day, abbreviated month and year text, so the grid
            ' holds strings and the ORDER BY StartDate sets the row order. Doubling the quotes
            ' keeps a company code that contains an apostrophe inside the literal.
            sSQLStr = "SELECT Fin_Year_Code, FiscalYear, " & _
                    "RTRIM(LTRIM(CONVERT(CHAR(20), StartDate, 106))) AS SDate,        " & _
                    "RTRIM(LTRIM(CONVERT(CHAR(20), EndDate, 106))) AS EDate " & _
                    " FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' ORDER BY StartDate"

            dsFinSelection = clsConnection.gf_ExecuteDataset(sSQLStr)
            dgvFinYearSelection.DataSource = dsFinSelection.Tables(0)
            dgvFinYearSelection.Refresh()
            ' UseColumnTextForButtonValue makes every button read "Select", while each cell's
            ' value is still bound to FiscalYear for click handlers to read. The column is added
            ' after binding, so it sits after the generated columns.
            dgvButtonColFinSel = New DataGridViewButtonColumn()
            dgvButtonColFinSel.HeaderText = "Select"
            dgvButtonColFinSel.Text = "Select"
            dgvButtonColFinSel.UseColumnTextForButtonValue = True
            dgvButtonColFinSel.DataPropertyName = "FiscalYear"
            dgvFinYearSelection.Columns.Add(dgvButtonColFinSel)

            ' Turning off sorting, button column included, keeps the StartDate order from the
            ' query.
            For Each column In dgvFinYearSelection.Columns
                column.SortMode = DataGridViewColumnSortMode.NotSortable
            Next

            With dgvFinYearSelection
                ' These lookups use the column aliases from the SELECT above. Renaming an alias
                ' makes the lookup throw, and the Catch then sends the error to the handler.
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("FiscalYear").Width = 140

                .Columns("SDate").HeaderText = "Start Date"
                .Columns("SDate").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("SDate").Width = 140

                .Columns("EDate").HeaderText = "End Date"
                .Columns("EDate").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("EDate").Width = 140

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' The global is set before the UPDATE runs, so the in-memory year changes even if the database
    ''' write throws.
    ''' </summary>
    Public Function gf_UpdateRecord(ByRef sFiscalYear As String) As Boolean

        Try
            Dim sSQLStr As String
            gCurrentYear = sFiscalYear
            sSQLStr = "UPDATE M_GroupProfile SET CurrentYear= '" & Replace(sFiscalYear, "'", "''") & "' WHERE GroupCode= '" & Replace(gCompanyCode, "'", "''") & "'"
            clsConnection.gf_ExecuteDataset(sSQLStr)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Nothing is written to the database here. The period and quarter live only in the globals
    ''' that UpdateStatusBar reads back.
    ''' </summary>
    Public Function gf_UpdatePeriodRecord(ByRef sFiscalPeriod As String, ByRef sFiscalQuarter As String) As Boolean
        gCurrentPeriod = sFiscalPeriod
        gCurrentQuarter = sFiscalQuarter
    End Function

    ''' <summary>
    ''' The parameters are outputs only, and their incoming values are overwritten. UserGroup
    ''' receives gGroupName and GroupName receives gCompanyName.
    ''' </summary>
    Public Sub UpdateStatusBar(ByRef UserGroup As String, ByRef GroupName As String, ByRef CurrentYear As String, ByRef CurrentQuarter As String, ByRef CurrentPeriod As String)
        UserGroup = gGroupName
        GroupName = gCompanyName
        CurrentYear = gCurrentYear
        CurrentQuarter = gCurrentQuarter
        CurrentPeriod = gCurrentPeriod
    End Sub

    ''' <summary>
    ''' Returns True only for the exact text "Year". Any other setting, "Quarter" included, returns
    ''' False.
    ''' </summary>
    Public Function gf_CheckGroupProfile_TransSetting() As Boolean
        If gTransactionYearType = "Year" Then
            Return True
        Else
            ''Period Selection 
            Return False
        End If
    End Function

    ''' <summary>
    ''' Set by the gf_RetrieveRecord overload below. If no period row is found, they keep their
    ''' previous values.
    ''' </summary>
    Public sFiscalPeriod As String
    Public sQuarterCode As String

    Public Overloads Sub gf_RetrieveRecord(ByRef sFinYearCode As String)

        Dim sSQLStr As String
        Dim dsInfo As DataSet

        ' TOP 1 combined with the descending order picks the row with the highest period code for
        ' the year. No Try block is present, so query errors go to the caller.
        sSQLStr = "SELECT TOP 1 * FROM M_Period WITH (NOLOCK) WHERE Fin_Year_Code = '" & Replace(sFinYearCode, "'", "''") & "' ORDER BY Fin_Period_Code DESC"
        dsInfo = clsConnection.gf_ExecuteDataset(sSQLStr)
        With dsInfo
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        With .Rows(0)
                            sFiscalPeriod = .Item("FiscalPeriod")
                            sQuarterCode = .Item("Fin_Quater_Code")
                        End With
                    End If
                End With
            End If
        End With

    End Sub

    ''' <summary>
    ''' Rebuilds only the period grid for one year code and has no Try block, so any failure reaches
    ''' the caller.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvFinPeriodSelection As DataGridView, ByRef sFinYearCode As String) As Boolean


        Dim dsFinPeriodSelection As DataSet
        Dim sSQLStr As String
        Dim column As DataGridViewColumn
        Dim dgvButtonColFinPer As New DataGridViewButtonColumn()
        dgvFinPeriodSelection.Columns.Clear()

        If gTransactionYearType = "Quarter" Then
            ' Quarter mode returns one row per quarter. MIN(StartDate) and MAX(EndDate) span all
            ' of the quarter's periods, and MAX(FiscalPeriod) shows the highest period in it.
            sSQLStr = "SELECT MAX(Fin_Quater_Code) AS Fin_Quater_Code, MAX(FiscalPeriod) AS FiscalPeriod,        " & _
                    "RTRIM(LTRIM(CONVERT(CHAR(20), MIN(StartDate), 106))) AS SDate,        " & _
                    "RTRIM(LTRIM(CONVERT(CHAR(20), MAX(EndDate), 106))) AS EDate" & _
                    " FROM M_Period WITH (NOLOCK) WHERE Fin_Year_Code='" & Replace(sFinYearCode, "'", "''") & "' GROUP BY Fin_Quater_Code"
        Else
            ' Casting to int sorts the periods by number, so period 10 follows 9 instead of coming
            ' right after 1 as it would in text order.
            sSQLStr = "SELECT FiscalPeriod, Fin_Quater_Code, RTRIM(LTRIM(CONVERT(CHAR(20),        " & _
            "StartDate, 106))) AS SDate, RTRIM(LTRIM(CONVERT(CHAR(20), EndDate, 106))) AS EDate" & _
            " FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND       " & _
            "Fin_Year_Code='" & Replace(sFinYearCode, "'", "''") & "' ORDER BY CAST(FiscalPeriod AS int)"
        End If
        dsFinPeriodSelection = clsConnection.gf_ExecuteDataset(sSQLStr)
        dgvFinPeriodSelection.DataSource = dsFinPeriodSelection.Tables(0)
        dgvFinPeriodSelection.Refresh()

        ' The button cell carries the quarter code or the period number, matching the mode, so
        ' click handlers can read the selection from the clicked cell.
        With dgvButtonColFinPer
            .HeaderText = "Select"
            .Text = "Select"
            .UseColumnTextForButtonValue = True
            If gTransactionYearType = "Quarter" Then
                .DataPropertyName = "Fin_Quater_Code"
            Else
                .DataPropertyName = "FiscalPeriod"
            End If
        End With

        dgvFinPeriodSelection.Columns.Add(dgvButtonColFinPer)

        ' The field not used in this mode is hidden but kept in the data source, so it can still
        ' be read from the row.
        If gTransactionYearType = "Quarter" Then
            dgvFinPeriodSelection.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            dgvFinPeriodSelection.Columns("Fin_Quater_Code").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgvFinPeriodSelection.Columns("Fin_Quater_Code").Width = 140
            dgvFinPeriodSelection.Columns("FiscalPeriod").Visible = False
        Else
            dgvFinPeriodSelection.Columns("FiscalPeriod").HeaderText = "Financial Period"
            dgvFinPeriodSelection.Columns("FiscalPeriod").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgvFinPeriodSelection.Columns("FiscalPeriod").Width = 140
            dgvFinPeriodSelection.Columns("Fin_Quater_Code").Visible = False
        End If

        dgvFinPeriodSelection.Columns("SDate").HeaderText = "Start Date"
        dgvFinPeriodSelection.Columns("SDate").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgvFinPeriodSelection.Columns("SDate").Width = 140

        dgvFinPeriodSelection.Columns("EDate").HeaderText = "End Date"
        dgvFinPeriodSelection.Columns("EDate").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgvFinPeriodSelection.Columns("EDate").Width = 140

        ' Sorting is turned off after the button column is added, so the button column is covered
        ' too and the query's order stays.
        For Each column In dgvFinPeriodSelection.Columns
            column.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

    End Function
    ''' <summary>
    ''' Compares the given code with the lowest year code of the company. On a match it forces both
    ''' transaction types to "Year" and returns True; otherwise it leaves the settings unchanged.
    ''' </summary>
    Public Function gf_CheckIsFirstYear(ByRef sYearCode As String) As Boolean

        Dim dsChkYear As DataSet
        Dim sSQLStr As String

        Try
            ' Starting from False means every path without a match returns False.
            gf_CheckIsFirstYear = False

            sSQLStr = "SELECT MIN(Fin_Year_Code) FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'"

            dsChkYear = clsConnection.gf_ExecuteDataset(sSQLStr)

            With dsChkYear
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If sYearCode = .Rows(0).Item(0) Then
                                gTransactionYearType = "Year"
                                gTransactionCashFlowYearType = "Year"
                                ' Copies the new values into clsData's shared properties, so they
                                ' stay equal to the globals.
                                clsData.TransactionYearType = gTransactionYearType
                                clsData.CashFlowTransactionYearType = gTransactionCashFlowYearType
                                gf_CheckIsFirstYear = True
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_CheckIsFirstYear = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function
End Class
