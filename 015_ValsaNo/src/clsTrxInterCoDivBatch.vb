' Drives a batch screen that lists the InterCoDiv setups of the logged-in group for the current
' year, lets the user tick rows, and builds journal lines for each one. The setup overloads fill
' the period, group and entity lookups and cache the transaction-year type in
' pgTransactionYearType. The grid query then reads that field to choose its period filter, so one
' of those overloads must run before the grid overload. The grid gets hidden key columns plus
' appended Progress, Status and Select columns, which the group filter and validation address by
' name. For each chosen setup, a caller can check for an earlier journal to reverse and then fill
' a result grid and its debit and credit totals from stored procedures.
Imports FMergeBusiness
Imports System.Windows.Forms

Public Class clsTrxInterCoDivBatch
    Inherits clsData

    ''' <summary>
    ''' Copied from clsData.TransactionYearType by the setup overloads; the grid query compares it
    ''' with "Year" and "Period" to decide how narrowly rows are filtered by period.
    ''' </summary>
    Public pgTransactionYearType As String

    Overrides Function gf_DeleteRecord() As Boolean
    End Function

    Overrides Function gf_IntializeForm() As Boolean
    End Function

    Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Overrides Function gf_SaveRecord() As Boolean
    End Function

    Overrides Function gf_Validate() As Boolean
    End Function

    ''' <summary>
    ''' Sets up the header controls: caches the year type, fills the period lookup and puts the year
    ''' type itself into the period label, so the label names the filtering level rather than a
    ''' period.
    ''' </summary>
    Overloads Function gf_IntializeForm(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblPeriod As Label, ByRef cboFilterGroup As DrateTix.FMerge_LookUp) As Boolean
        Dim oException As Exception

        Try
            ' This must be set before the grid overload runs, because that overload reads the
            ' field to build its period filter.
            pgTransactionYearType = FMergeBusiness.clsData.TransactionYearType

            'Initialize LookUp Period
            clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")

            lblPeriod.Text = pgTransactionYearType

            gf_InitializeGroupLookUp(cboFilterGroup)

        Catch oException
        End Try
    End Function

    ''' <summary>
    ''' Loads the InterCoDiv setups for the logged-in group and current year into the grid, filtered
    ''' by the chosen period, and adds the batch working columns.
    ''' </summary>
    Overloads Function gf_IntializeForm(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Dim dsResult As DataSet
        Dim strYear As String
        Dim strSQL As String
        Dim strPeriodCode As String
        Dim oException As Exception

        Try
            strYear = clsData.CurrentYear
            ' Doubling single quotes keeps a quote inside the year or period value from ending the
            ' SQL string literal, e.g. O'X is sent as O''X.
            strYear = strYear.Replace("'", "''")
            ' Text with a column name reads that column of the selected lookup row, here the
            ' period key rather than the shown text.
            strPeriodCode = cboPeriod.Text("Fin_Period_Code")
            strPeriodCode = strPeriodCode.Replace("'", "''")

            'Set SQL
            strSQL = "SELECT A.Fin_InterCoDiv_Code, Code, A.Description, " & _
                     "A.EntityCode, B.Description AS Entity, " & _
                     "       A.InvestingCo, C.Description AS InvestingCoDesc, " & _
                     "A.SubGroupCode, D.Description AS SubGroup, " & _
                     "       AggregateEntityCode, AggregateCode, Remarks " & _
                     "FROM M_InterCoDiv_Main A WITH (NOLOCK) " & _
                     "INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                     "     B.Fin_Entity_Main_Code = A.EntityCode AND B.Group_Code = A.GroupCode " & _
                     "     INNER JOIN M_Entity_Main C WITH (NOLOCK) ON " & _
                     "     C.Fin_Entity_Main_Code = A.InvestingCo AND C.Group_Code = A.GroupCode " & _
                     "     INNER JOIN M_Entity_Details D WITH (NOLOCK) ON " & _
                     "D.Fin_Entity_Main_Code = A.SubGroupCode " & _
                     "     INNER JOIN M_Period E WITH (NOLOCK) ON Fin_DeclarePeriod_Code = E.Fin_Period_Code " & _
                     "     INNER JOIN M_Year F WITH (NOLOCK) ON E.Fin_Year_Code = F.Fin_Year_Code " & _
                     "     INNER JOIN M_InterCoDiv_Extra G WITH (NOLOCK) ON A.Fin_InterCoDiv_Code = G.Fin_InterCoDiv_Code " & _
                     "WHERE A.GroupCode = '" & clsData.GroupId & "' AND FiscalYear = '" & strYear & "' "

            ' "Year" adds no period condition. Any other value keeps only setups in the same
            ' quarter as the chosen period, and "Period" also requires that exact period. E.g.
            ' with "Period" both conditions are added, while any other non-"Year" value gets only
            ' the quarter condition.
            If pgTransactionYearType <> "Year" Then
                strSQL = strSQL & _
                         "AND Fin_Quater_Code = (SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK) " & _
                         "                              WHERE Fin_Period_Code = '" & strPeriodCode & "') "

                If pgTransactionYearType = "Period" Then
                    strSQL = strSQL & _
                         "AND Fin_Period_Code = '" & strPeriodCode & "'"
                End If
            End If

            strSQL = strSQL & _
                     "ORDER BY Code"

            dsResult = clsConnection.gf_ExecuteDataset(strSQL)

            With dgvDetails
                ' Clearing first removes the Progress, Status and Select columns added by an
                ' earlier load, so a reload does not stack duplicates next to the regenerated data
                ' columns.
                .Columns.Clear()

                .DataSource = dsResult.Tables(0)

                .Refresh()

                ' Key columns stay in the bound data but hidden, so other code can still read them
                ' per row, as the group filter does with SubGroupCode.
                .Columns("Fin_InterCoDiv_Code").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("InvestingCo").Visible = False
                .Columns("SubGroupCode").Visible = False
                .Columns("AggregateEntityCode").Visible = False
                .Columns("AggregateCode").Visible = False
                .Columns("Remarks").Visible = False

                .Columns("Code").ReadOnly = True
                .Columns("Description").ReadOnly = True

                .Columns("Entity").HeaderText = "Entity / Subsi"
                .Columns("Entity").ReadOnly = True
                .Columns("InvestingCoDesc").HeaderText = "Investing Company"
                .Columns("InvestingCoDesc").ReadOnly = True
                .Columns("SubGroup").HeaderText = "Group"
                .Columns("SubGroup").ReadOnly = True

                ' The SELECT returns twelve columns, indices 0 to 11, so inserting at 12, 13 and
                ' 14 appends Progress, Status and Select after them; changing the SELECT list
                ' shifts these positions.
                .Columns.Insert(12, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(12).HeaderText = "Progress"
                .Columns(12).Name = "Progress"
                .Columns(12).ReadOnly = True

                .Columns.Insert(13, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(13).HeaderText = "Status"
                .Columns(13).Name = "Status"
                .Columns(13).ReadOnly = True

                .Columns.Insert(14, New DataGridViewCheckBoxColumn)
                .Columns(14).HeaderText = "Select"
                .Columns(14).Name = "Select"
                ' Select is the only editable column; validation refuses to proceed unless at
                ' least one row is ticked here.
                .Columns(14).ReadOnly = False

                .Columns("Code").Width = 70
                .Columns("Progress").Width = 60
                .Columns("Status").Width = 100
                .Columns("Select").Width = 60
            End With
        Catch oException
            gclsError.gf_ErrorHandler(oException, True)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Sets up the lookups of a detail screen: a group lookup and two entity lookups configured
    ''' with the same query, one for the entity and one for the aggregate entity, after caching the
    ''' year type.
    ''' </summary>
    Overloads Function gf_IntializeForm(ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                     ByRef cboAgrEntity As DrateTix.FMerge_LookUp) As Boolean
        Dim oException As Exception

        Try
            pgTransactionYearType = FMergeBusiness.clsData.TransactionYearType

            'Initialize LookUp Group
            gf_InitializeGroupLookUp(cboGroup)
            'Initialize LookUp Entity
            gf_InitializeEntityLookUp(cboEntity)
            'Initialize LookUp Entity Agr
            gf_InitializeEntityLookUp(cboAgrEntity)

        Catch oException
            gclsError.gf_ErrorHandler(oException, True)
        End Try

    End Function

    ''' <summary>
    ''' Lists entities of the logged-in group with EntityTypeCode '2' that have rows in
    ''' Trx_Entity_History. DISTINCT keeps an entity with several history rows from appearing more
    ''' than once with the same values. The lookup shows Description, while Fin_Entity_Main_Code
    ''' stays readable through Text("Fin_Entity_Main_Code"), which the journal check uses.
    ''' </summary>
    Private Function gf_InitializeEntityLookUp(ByRef cboLookUp As DrateTix.FMerge_LookUp) As Boolean
        Dim oException As Exception

        Try
            With cboLookUp
                .ConnectionString = clsConnection.strConnection

                .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code," & _
                    " M_Entity_Main.Description,Imediate_Holding_Company_Code" & _
                    " FROM M_Entity_Main WITH (NOLOCK)" & _
                    " INNER JOIN Trx_Entity_History" & _
                     " ON Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code"

                .WhereClause = "WHERE Group_Code='" & clsData.GroupId & "' AND EntityTypeCode = '2' "
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With
        Catch oException
        End Try
    End Function

    ''' <summary>
    ''' Lists the group-level entities (IsGroup true) of the logged-in group with their detail
    ''' descriptions. The selected row's Fin_Entity_Main_Code is what the grid filter compares with
    ''' SubGroupCode.
    ''' </summary>
    Private Function gf_InitializeGroupLookUp(ByRef cboLookUp As DrateTix.FMerge_LookUp) As Boolean
        Dim oException As Exception

        Try
            With cboLookUp
                .ConnectionString = clsConnection.strConnection

                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description" & _
                             " From M_Entity_Main WITH (NOLOCK) " & _
                             " INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "

                .WhereClause = "WHERE Group_Code = '" & clsData.GroupId & "' AND IsGroup='True' "
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With
        Catch oException
        End Try
    End Function

    ''' <summary>
    ''' Shows only the grid rows whose SubGroupCode matches the chosen group; an empty filter text
    ''' leaves every row visible.
    ''' </summary>
    Sub gs_InitializeGroupFilter(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef cbofilterGroup As DrateTix.FMerge_LookUp)
        Dim liCounter As Integer
        Dim lstrEntityLookUpCode As String

        'Make Entity datagrid visible
        With dgvDetails
            ' Every row is shown first so that a previous filter does not leave rows hidden when
            ' the group changes or is cleared.
            If .Rows.Count > 0 Then
                For liCounter = 0 To .Rows.Count - 1
                    .Rows(liCounter).Visible = True
                Next
            End If
        End With

        If cbofilterGroup.Text.Trim() <> "" Then
            ' A data-bound DataGridView will not hide the row holding the current cell, so the
            ' current cell is cleared before any row is hidden.
            dgvDetails.CurrentCell = Nothing
            lstrEntityLookUpCode = cbofilterGroup.Text("Fin_Entity_Main_Code")

            'FIlter out which Entity to be displayed and hide other entity
            With dgvDetails
                If .Rows.Count > 0 Then
                    For liCounter = 0 To .Rows.Count - 1
                        If .Rows(liCounter).Cells("SubGroupCode").Value = lstrEntityLookUpCode Then
                            .Rows(liCounter).Visible = True
                        Else
                            .Rows(liCounter).Visible = False
                        End If
                    Next
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Checks before a batch run that a period is chosen, at least one row is ticked and the year
    ''' is not locked. It stops at the first failure and sets the error on the control concerned.
    ''' Once a period is present, every row's Status, Progress and Status colour are reset, even if
    ''' a later check fails.
    ''' </summary>
    Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                            ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Dim liCounter As Integer
        Dim oException As Exception
        Dim liSelectedCount As Integer


        Try
            gf_Validate = True

            ErrorProvider.Clear()

            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False

                Exit Function
            End If

            With dgvDetails
                For liCounter = 0 To .Rows.Count - 1
                    .Rows(liCounter).Cells("Status").Value = ""
                    .Rows(liCounter).Cells("Progress").Value = 0
                    .Rows(liCounter).Cells("Status").Style.BackColor = Color.White
                Next

                liSelectedCount = 0

                If .Rows.Count > 0 Then
                    For liCounter = 0 To .Rows.Count - 1
                        ' CBool turns an untouched checkbox value of Nothing into False. The loop
                        ' stops at the first ticked row, so liSelectedCount ends as 0 or 1 and
                        ' only tells whether anything is selected.
                        If CBool(.Rows(liCounter).Cells("Select").Value) Then
                            liSelectedCount = liSelectedCount + 1
                            Exit For
                        End If
                    Next
                End If

                If liSelectedCount = 0 Then
                    ErrorProvider.SetError(dgvDetails, clsError.resourcesError.GetString("SelectRecordProceed"))
                    gf_Validate = False

                    Exit Function
                End If
            End With

            ' The year-lock check runs last, only after the period and selection checks pass.
            If Not clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) Then
                gf_Validate = False
                Exit Function
            End If
        Catch oException
            gclsError.gf_ErrorHandler(oException, True)

            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Asks Movement_BatchReserve_Validation whether an earlier journal exists for the group,
    ''' sub-group, aggregate entity, date, aggregate code, W_Type and period. The first returned
    ''' row's Fin_JournalCode and JournalNo come back through the ByRef sFinJournalCode and
    ''' sJournalNo.
    ''' </summary>
    Function gf_ReversePrevJournal_SupportSchedule(ByRef cboGroup As DrateTix.FMerge_LookUp, _
                        ByRef cboEntity As DrateTix.FMerge_LookUp, _
                        ByRef dtpDate As FMergeControl.FMerge_DatePicker, _
                        ByRef sAggregateCode As String, _
                        ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef W_Type As String, _
                        ByRef sJournalNo As String, ByRef CheckBatch As Boolean, _
                        ByRef sFinJournalCode As String) As Boolean
        Dim oDataSet As DataSet
        Dim iCount As Integer
        Dim prmAggregateCode As SqlClient.SqlParameter
        Dim prmAggregateEntityCode As SqlClient.SqlParameter
        Dim prmDate As SqlClient.SqlParameter
        Dim prmPeriod As SqlClient.SqlParameter
        Dim prmGroupCode As SqlClient.SqlParameter
        Dim prmSubGroupCode As SqlClient.SqlParameter
        Dim prmWType As SqlClient.SqlParameter
        Dim prmType As SqlClient.SqlParameter
        Dim prmIsGroup As SqlClient.SqlParameter
        Dim iResult As DialogResult
        Dim strAggregateCode As String
        Dim strSP As String
        Dim oException As Exception

        Try
            ' The result stays True whether or not a journal is found and turns False only on an
            ' exception. If no row comes back, sFinJournalCode and sJournalNo keep the values the
            ' caller passed in.
            gf_ReversePrevJournal_SupportSchedule = True
            strAggregateCode = "0"
            iCount = 0
            strSP = "Movement_BatchReserve_Validation"

            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmSubGroupCode = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            prmAggregateEntityCode = New SqlClient.SqlParameter("@AggregateEntityCode", SqlDbType.Int)
            prmDate = New SqlClient.SqlParameter("@Date", SqlDbType.DateTime)
            prmPeriod = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            prmAggregateCode = New SqlClient.SqlParameter("@AggregateCode", SqlDbType.NVarChar)
            prmWType = New SqlClient.SqlParameter("@WType", SqlDbType.NVarChar)
            prmType = New SqlClient.SqlParameter("@Type", SqlDbType.Int)
            prmIsGroup = New SqlClient.SqlParameter("@IsGroup", SqlDbType.Bit)

            prmGroupCode.Value = clsData.GroupId
            prmSubGroupCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
            prmAggregateEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmDate.Value = dtpDate.Value
            prmAggregateCode.Value = sAggregateCode
            prmWType.Value = W_Type
            prmType.Value = 1
            prmPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            prmIsGroup.Value = False

            oDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSP, prmGroupCode, _
                      prmSubGroupCode, prmAggregateEntityCode, prmDate, prmAggregateCode, prmWType, prmPeriod, prmType, prmIsGroup)

            With oDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' iCount only marks that a row came back; later rows are ignored.
                            iCount = 1
                            sFinJournalCode = clsExtended.IsDBStrNull(.Rows(0)("Fin_JournalCode"))
                            sJournalNo = clsExtended.IsDBStrNull(.Rows(0)("JournalNo"))
                        End If
                    End With
                End If
            End With
            If iCount > 0 Then
                ' With CheckBatch True, the found journal is kept without a prompt. Otherwise the
                ' user is asked through the ReversePrevJournal message, and answering No blanks
                ' both outputs.
                If Not CheckBatch Then
                    iResult = gclsError.gf_ErrorHandler("ReversePrevJournal", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, False)

                    If iResult = DialogResult.Yes Then

                    Else
                        sFinJournalCode = ""
                        sJournalNo = ""
                    End If
                End If
            End If
        Catch oException
            gf_ReversePrevJournal_SupportSchedule = False
        End Try
    End Function

    ''' <summary>
    ''' Runs Movement_InterCoDiv_Process_GenerateJournal for one setup and period and appends one
    ''' grid row per returned line, then fills the debit and credit totals. Rows already in
    ''' dgvResult are kept, not replaced.
    ''' </summary>
    Function gf_RetrieveBatchData(ByRef dgvResult As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef sFin_InterCoDiv_Code As String, _
                                 ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef txtTotalCredit As DrateTix.FMerge_TextBox, _
                                 ByRef txtTotalDebit As DrateTix.FMerge_TextBox) As Boolean
        Dim oDataSet As DataSet
        Dim prmFin_InterCoDiv_Code As SqlClient.SqlParameter
        Dim prmGROUPCODE As SqlClient.SqlParameter
        Dim prmPeriodCode As SqlClient.SqlParameter
        Dim strSP As String
        Dim drNewRow As DataGridViewRow
        Dim iCount As Integer
        Dim iRow As Integer
        Dim oException As Exception


        Try
            gf_RetrieveBatchData = True

            strSP = "Movement_InterCoDiv_Process_GenerateJournal"

            prmGROUPCODE = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmFin_InterCoDiv_Code = New SqlClient.SqlParameter("@Fin_InterCoDiv_Code", SqlDbType.Int)
            prmPeriodCode = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)

            prmGROUPCODE.Value = clsData.GroupId
            prmFin_InterCoDiv_Code.Value = sFin_InterCoDiv_Code
            prmPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")

            oDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSP, prmGROUPCODE, _
                                             prmFin_InterCoDiv_Code, prmPeriodCode)

            With oDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                dgvResult.Rows.Add(1)
                                ' The row just added is the last one, at RowCount - 1.
                                drNewRow = dgvResult.Rows(dgvResult.RowCount - 1)
                                drNewRow.Cells(0).Value = .Rows(iRow)("COA_Code")
                                ' Cells 0 and 1 both carry Fin_COA_Code in Tag, so the account key
                                ' can be read from either the code cell or the description cell.
                                drNewRow.Cells(0).Tag = .Rows(iRow)("Fin_COA_Code")

                                drNewRow.Cells(1).Value = .Rows(iRow)("Description")
                                drNewRow.Cells(1).Tag = .Rows(iRow)("Fin_COA_Code")

                                ' Each amount is formatted, parsed back with CDbl, rounded to
                                ' whole units and formatted again, e.g. a debit of 1234.56 ends as
                                ' 1235. Math.Round rounds halves to even, so 2.5 becomes 2 and 3.5
                                ' becomes 4. This relies on FormatNumber text that CDbl can parse.
                                drNewRow.Cells(2).Value = clsExtended.FormatNumber(.Rows(iRow)("Debit"), True)
                                drNewRow.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(drNewRow.Cells(2).Value), 0), True)
                                drNewRow.Cells(3).Value = clsExtended.FormatNumber(.Rows(iRow)("Credit"), True)
                                drNewRow.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(drNewRow.Cells(3).Value), 0), True)

                                ' The forex rate is formatted but not rounded, so it keeps its
                                ' fraction. The forex amounts are rounded like the base amounts,
                                ' but their final formatting passes False instead of True.
                                drNewRow.Cells(4).Value = clsExtended.FormatNumber(.Rows(iRow)("Forex_Rate"), True)
                                drNewRow.Cells(5).Value = clsExtended.FormatNumber(.Rows(iRow)("Forex_Debit"), True)
                                drNewRow.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(drNewRow.Cells(5).Value), 0), False)
                                drNewRow.Cells(6).Value = clsExtended.FormatNumber(.Rows(iRow)("Forex_Credit"), True)
                                drNewRow.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(drNewRow.Cells(6).Value), 0), False)

                                ' Cells 7 and 8 start blank in both value and tag.
                                drNewRow.Cells(7).Value = ""
                                drNewRow.Cells(7).Tag = ""
                                drNewRow.Cells(8).Value = ""
                                drNewRow.Cells(8).Tag = ""
                            Next

                            ' The totals read the columns named Debit and Credit, so dgvResult
                            ' must have columns by those names. They sum every row in the grid,
                            ' including rows present before this call; e.g. debits of 100 and 50
                            ' give 150. They are only recomputed when the procedure returns rows;
                            ' otherwise the boxes keep their earlier text.
                            txtTotalDebit.Text = 0
                            txtTotalCredit.Text = 0
                            For iCount = 0 To dgvResult.RowCount - 1
                                txtTotalDebit.Text = CDbl(txtTotalDebit.Text) + CDbl(dgvResult.Rows(iCount).Cells("Debit").Value)
                                txtTotalCredit.Text = CDbl(txtTotalCredit.Text) + CDbl(dgvResult.Rows(iCount).Cells("Credit").Value)
                            Next
                            txtTotalDebit.Text = clsExtended.FormatNumber(txtTotalDebit.Text, False)
                            txtTotalCredit.Text = clsExtended.FormatNumber(txtTotalCredit.Text, False)

                        End If
                    End With
                End If
            End With
        Catch oException
            gf_RetrieveBatchData = False
        End Try
    End Function

    ''' <summary>
    ''' Returns whether the user's group may run the InterCoDiv process form. Any exception is
    ''' reported and treated as not allowed.
    ''' </summary>
    Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Dim oException As Exception

        Try
            gf_ValidateBatchProcessUserSecurities = True


            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("InterCoDiv", clsData.UserGroupId)

        Catch oException
            gclsError.gf_ErrorHandler(oException, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function
End Class
