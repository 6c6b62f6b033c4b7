' Supports a wizard that copies budget journals from one reporting group to another and prints a
' listing of the chosen journals. The six-argument gf_IntializeForm loads candidate journals from
' a stored procedure into a grid and appends a "Select" checkbox column. That grid is the shared
' state: gf_WizardCopyBudgetJr_Generate_Journal reads the hidden Fin_BudgetJournalCode of one row
' to show its net account totals, and gf_ProcessReport reads every ticked row to build the report.
' So the grid must be loaded before either runs. All queries are scoped by the inherited GroupId.
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Imports MelbeTor

Public Class clsWCopyBudgetJrRptGrpData
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Report helper that gf_ProcessReport uses to render the listing.
    ''' </summary>
    Private gclsReport As New MelbeTor.clsReportView

    ''' <summary>
    ''' Copied from the shared TransactionYearType during form setup and shown as the period label.
    ''' </summary>
    Public pgTransactionYearType As String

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
    ''' Sets up the selection page. Both group lookups get the same reporting-group query, so source
    ''' and target can be any reporting group of the current group. It also fills the period lookup
    ''' and labels it with the year type. Exceptions are swallowed here.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboToGroup As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef lblPeriod As System.Windows.Forms.Label) As Boolean

        Try

            pgTransactionYearType = FMergeBusiness.clsData.TransactionYearType

            gf_IntializeForm(cboGroup)

            gf_IntializeForm(cboToGroup)

            gf_retrieveLookUpPeriod(cboPeriod, "")

            lblPeriod.Text = pgTransactionYearType

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Points a lookup at the current connection and the reporting groups of GroupId, ordered by
    ''' ReportingGroupCode. Description is the displayed value, while Fin_BudgetReportingCode stays
    ''' readable later through Text("Fin_BudgetReportingCode").
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboGroup As DrateTix.FMerge_LookUp) As Boolean

        Try

            With cboGroup
                .ConnectionString = strConnection

                .SetQuerry = "SELECT Fin_BudgetReportingCode, ReportingGroupCode, Description FROM M_BudgetReportingGroup_Main WITH (NOLOCK) "

                .WhereClause = "WHERE GroupCode = '" & GroupId & "' "

                .OrderBy = "ORDER BY ReportingGroupCode"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Loads the journals that can be copied. It builds six typed parameters from GroupId, the
    ''' source and target reporting codes, the chosen period code, the filter checkbox and the free
    ''' filter text, runs the select procedure, and passes the DataSet to the private layout
    ''' overload. It returns False if any step throws or the layout fails.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvJournal As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                       ByRef cboToGroup As DrateTix.FMerge_LookUp, ByRef chkFilterCopyData As System.Windows.Forms.CheckBox, ByRef sFilter As String) As Boolean

        Dim lDataSet As DataSet

        Try

            Dim paramGroup As New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paramFromGroup As New System.Data.SqlClient.SqlParameter("@FromSubGroupCode", SqlDbType.Int)
            Dim paramPeriodCode As New System.Data.SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim paramFilter As New System.Data.SqlClient.SqlParameter("@IsFilterCopyData", SqlDbType.Bit)
            Dim paramToGroup As New System.Data.SqlClient.SqlParameter("@ToSubGroupCode", SqlDbType.Int)
            Dim paramFilterText As New System.Data.SqlClient.SqlParameter("@FilterText", SqlDbType.NVarChar, 200)

            paramGroup.Value = GroupId
            ' Text with a column name reads that column of the chosen lookup row, so the Int
            ' parameter receives the reporting code rather than the displayed Description.
            paramFromGroup.Value = cboGroup.Text("Fin_BudgetReportingCode")
            paramPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            ' The checkbox state maps directly onto the Bit parameter: True is sent as 1.
            paramFilter.Value = chkFilterCopyData.Checked
            paramToGroup.Value = cboToGroup.Text("Fin_BudgetReportingCode")
            paramFilterText.Value = sFilter


            lDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                          "Movement_Budget_CopyBudgetJournalEntry_Select", _
                                                        paramGroup, _
                                                        paramFromGroup, _
                                                        paramPeriodCode, _
                                                        paramFilter, _
                                                        paramToGroup, _
                                                        paramFilterText)

            If Not gf_IntializeForm(dgvJournal, lDataSet) Then Return False


            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Binds the first table of the DataSet to the grid and shapes its columns. Each named column
    ''' must exist in the result set. A missing column, or a DataSet with no tables, throws, and the
    ''' method then returns False.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef dgvJournal As DrateTix.FMerge_DataGridViewEntry, ByRef lDataSet As DataSet) As Boolean

        Dim dgColChk As System.Windows.Forms.DataGridViewCheckBoxColumn

        Try

            dgColChk = New DataGridViewCheckBoxColumn()


            With dgColChk
                .HeaderText = "Select"
                .Name = "Select"
                ' Cells that have never been clicked hold Nothing rather than False, which is why
                ' gf_InitializeJournalCode checks for Nothing first.
                .ThreeState = False
                .ReadOnly = False
                .Width = 60
            End With

            With dgvJournal
                ' Each reload therefore starts from the freshly bound columns plus one new Select
                ' column.
                .Columns.Clear()
                .DataSource = lDataSet.Tables(0)
                .Refresh()
                ' Added after binding, so the checkbox column is appended after the data columns.
                .Columns.Add(dgColChk)

                'Journal Table Design
                .Columns("Fin_BudgetJournalCode").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("SubGroupCode").Visible = False
                .Columns("JournalType").Visible = False
                .Columns("Remarks").Visible = False
                .Columns("ReversalReminder").Visible = False
                .Columns("iAutoReversalType").Visible = False

                .Columns("Description").HeaderText = "Group"
                .Columns("Description").Width = 160
                .Columns("Description").ReadOnly = True

                .Columns("JournalNo").HeaderText = "Journal No"
                .Columns("JournalNo").Width = 90
                .Columns("JournalNo").ReadOnly = True

                .Columns("JournalDate").HeaderText = "Journal Date"
                .Columns("JournalDate").Width = 120
                .Columns("JournalDate").ReadOnly = True

                'Make it Agg 2, 3 only, follow FMerge55's
                .Columns("AggregateCode").HeaderText = "Aggregate Code 2"
                .Columns("AggregateCode").Width = 120
                .Columns("AggregateCode").ReadOnly = True

                ' AggregateCode and MainJEJournalNo are the same two codes that
                ' clsWCopyConsoleJournalEntry matches when it searches for an existing journal.
                .Columns("MainJEJournalNo").HeaderText = "Aggregate Code 3"
                .Columns("MainJEJournalNo").Width = 120
                .Columns("MainJEJournalNo").ReadOnly = True


            End With

            ' Lets long group descriptions wrap inside their cells instead of being cut off.
            dgvJournal.DefaultCellStyle.WrapMode = DataGridViewTriState.True

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Fills dgResult with one line per account for the journal on row iRowIndex of dgvJournal.
    ''' Debits and credits are summed per account and the net amount is put on one side. dgResult
    ''' needs at least seven columns: code and description go in cells 0 and 1, and the net amount
    ''' goes in cell 5 (debit) or cell 6 (credit).
    ''' </summary>
    Public Function gf_WizardCopyBudgetJr_Generate_Journal(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef iRowIndex As Integer, ByRef dgvJournal As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Dim strBudgetJournalCode As String
        Dim strSQLStmt As String
        Dim lDataSet As DataSet
        Dim i As Integer

        Dim lDataRow As DataRow
        Dim lDataRow_Result As DataGridViewRow
        Dim dblAmount As Double

        Try

            lDataSet = New DataSet()
            ' Cleared first so the result shows only the accounts of the journal just chosen.
            dgResult.Rows.Clear()

            strBudgetJournalCode = IsDBStrNull(dgvJournal.Rows(iRowIndex).Cells("Fin_BudgetJournalCode").Value)

            ' The inner ISNULL counts missing debit or credit values as zero. The GROUP BY yields
            ' one row per account, joined to its level-four chart-of-accounts description.
            strSQLStmt = "SELECT B.Fin_COA_Code, COA_Code, C.Description, " & _
                          "ISNULL(SUM(ISNULL(Debit,0)),0) AS Debit, " & _
                          "       ISNULL(SUM(ISNULL(Credit,0)),0) AS Credit " & _
                          "FROM Trx_Budget_Journal_Main A WITH (NOLOCK) " & _
                          "INNER JOIN Trx_Budget_Journal_Details B WITH (NOLOCK) ON " & _
                          "     A.Fin_BudgetJournalCode = B.Fin_BudgetJournalCode " & _
                          "     INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON B.Fin_COA_Code = C.Fin_COA_Code " & _
                          "WHERE A.GroupCode = '" & GroupId & "' " & _
                          "AND A.Fin_BudgetJournalCode = '" & Replace(strBudgetJournalCode, "'", "''") & "' " & _
                          "GROUP BY B.Fin_COA_Code, COA_Code, C.Description"

            lDataSet = gf_ExecuteDataset(strSQLStmt)

            With lDataSet
                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1

                                lDataRow = .Rows(i)

                                dgResult.Rows.Add()

                                lDataRow_Result = dgResult.Rows(dgResult.RowCount - 1)

                                lDataRow_Result.Cells(0).Value = lDataRow("COA_Code")
                                lDataRow_Result.Cells(1).Value = lDataRow("Description")
                                ' The display cells show COA_Code, while both Tags carry the
                                ' internal Fin_COA_Code key.
                                lDataRow_Result.Cells(0).Tag = lDataRow("Fin_COA_Code")
                                lDataRow_Result.Cells(1).Tag = lDataRow("Fin_COA_Code")
                                dblAmount = 0
                                ' Example: Debit 1500 and Credit 400 give 1100, so cell 5 gets
                                ' "1,100" (formatted per culture) and cell 6 gets "0". Debit 200
                                ' and Credit 950 give -750, so cell 5 gets "0" and cell 6 gets
                                ' "750". A zero net takes the else branch and writes "0" to both
                                ' cells.
                                dblAmount = IsDBNumberNull(lDataRow("Debit")) - IsDBNumberNull(lDataRow("Credit"))
                                If dblAmount > 0 Then
                                    ' FormatNumber with False as the digit count gives 0 decimals,
                                    ' after Math.Round has already rounded to a whole number.
                                    lDataRow_Result.Cells(5).Value = FormatNumber(System.Math.Round(dblAmount, 0), False)
                                    lDataRow_Result.Cells(6).Value = "0"
                                Else
                                    lDataRow_Result.Cells(5).Value = "0"
                                    lDataRow_Result.Cells(6).Value = FormatNumber(System.Math.Round(dblAmount, 0) * -1, False)
                                End If

                                lDataRow = Nothing
                            Next
                        End If
                    End With
                End If
            End With

            Return True

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Prints the listing for every ticked journal. The selected codes are joined into one comma
    ''' list and passed with GroupId to the report procedure. The result is rendered from the rdlc
    ''' with the entity lookup text as the group caption, and the resulting form is shown. If
    ''' nothing is ticked, or no table comes back, nothing is shown. Errors go to gclsError with the
    ''' True flag.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                ByRef dgJournal As DrateTix.FMerge_DataGridViewEntry, ByRef cboEntity As DrateTix.FMerge_LookUp)

        Dim lDataSet As DataSet
        Dim pParam1, pParam2 As SqlClient.SqlParameter

        Dim strDSName As String
        Dim strGroupCode As String
        Dim strRptName As String
        Dim strReportTitle As String
        Dim sFin_BudgetJournalCode As String

        Try

            ErrorProvider.Clear()

            sFin_BudgetJournalCode = ""
            strReportTitle = "Budget Journal Transaction Listing Report"
            strRptName = "Rpt_Budget_JournalTransactionListingReport.rdlc"
            pParam2 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ' The size of 3200 bounds the comma-joined list of journal codes.
            pParam1 = New System.Data.SqlClient.SqlParameter("@FinBudgetJournalCode", SqlDbType.NVarChar, 3200)
            strDSName = "DS_Temp_Rpt_QuanliyingSummary"


            sFin_BudgetJournalCode = gf_InitializeJournalCode(dgJournal)

            If sFin_BudgetJournalCode.Length > 0 Then

                pParam2.Value = GroupId
                pParam1.Value = sFin_BudgetJournalCode

                lDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_Budget_CopyBudgetJr_WizardListingReport", _
                                                            pParam2, _
                                                                pParam1)

                If lDataSet.Tables.Count > 0 Then

                    strGroupCode = cboEntity.Text
                    ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, lDataSet, strReportTitle, strDSName, strRptName, strGroupCode, ""))

                Else
                    ' Jumps to the label just before Catch, leaving the Try block without
                    ' rendering.
                    GoTo ExitProcedure
                End If


            Else
                GoTo ExitProcedure
            End If


ExitProcedure:
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Joins the Fin_BudgetJournalCode of each row whose Select cell is True, then trims the
    ''' trailing comma. Example: ticked rows with codes 12 and 15 give "12,15," and then "12,15".
    ''' Any exception returns an empty string, which gf_ProcessReport treats as nothing selected.
    ''' </summary>
    Private Function gf_InitializeJournalCode(ByRef dgJournal As DrateTix.FMerge_DataGridViewEntry) As String
        Dim i As Integer

        Try
            gf_InitializeJournalCode = ""

            With dgJournal
                For i = 0 To .Rows.Count - 1
                    With .Rows(i)
                        ' Untouched checkbox cells hold Nothing and are skipped before the Boolean
                        ' comparison.
                        If Not .Cells("Select").Value = Nothing Then
                            If .Cells("Select").Value = True Then
                                gf_InitializeJournalCode = gf_InitializeJournalCode & .Cells("Fin_BudgetJournalCode").Value & ","
                            End If
                        End If

                    End With
                Next

            End With

            If Not gf_InitializeJournalCode = "" Then
                gf_InitializeJournalCode = Microsoft.VisualBasic.Left(gf_InitializeJournalCode, Microsoft.VisualBasic.Len(gf_InitializeJournalCode) - 1)
            End If

        Catch ex As Exception
            gf_InitializeJournalCode = ""

        End Try

    End Function

    ''' <summary>
    ''' Asks gf_ValidateAllowProcessForm whether UserGroupId may run the "BudgetCopy" process. It
    ''' returns False when access is refused or the check throws, and True otherwise.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean

        Dim blnResult As Boolean

        Try

            gf_ValidateBatchProcessUserSecurities = True

            blnResult = gf_ValidateAllowProcessForm("BudgetCopy", UserGroupId)
            If Not blnResult Then
                Return False
            End If

            gf_ValidateBatchProcessUserSecurities = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

End Class
