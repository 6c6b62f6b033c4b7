' Handles other comprehensive income journals: it sets up the entry form, validates a journal,
' saves it with its detail rows through stored procedures, reloads saved journals or templates,
' and keeps the running totals. gf_IntializeForm builds the detail grid with its columns in a
' fixed order. Validation, saving, totals, retrieval and the cell editors then read those columns
' by position (0 main, 1 sub, 2 description, 3 amount, 4 local amount, 5 to 8 tax and sub-group
' NCI, 9 NCI), so that order is a contract. Saving runs inside one connection transaction; on
' update it first calls gf_DeleteRecord in details-only mode so the rows can be inserted again.
' Inherited group, year, period and login values are shared by every query and procedure call.
Imports FMergeBusiness
Public Class clsOthersComprehensiveIncome
    Inherits clsData
    ''' <summary>
    ''' Copied from the inherited TransactionYearType each time the grid is initialised, and shown
    ''' in lblPeriod at the end of that call.
    ''' </summary>
    Public pgTransactionYearType As String

#Region "Methods/Functions Overrides"

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function
    Public Overrides Function gf_IntializeForm() As Boolean
    End Function
    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function
    Public Overrides Function gf_Validate() As Boolean

    End Function

#End Region

#Region "Methods/Functions"

    ''' <summary>
    ''' Must run before any record is loaded, because it clears and rebuilds the detail grid's
    ''' columns and rows. Passing Nothing for cboPeriod hides the three read-only local-currency
    ''' columns. Passing Nothing for dgvSummary skips the journal list, and passing Nothing for
    ''' txtOCINo skips numbering. The overload that retrieves a saved journal calls this first and
    ''' then overwrites the fresh journal number with the stored one.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                     ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
        ByRef cboEntity As DrateTix.FMerge_LookUp, _
        ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                     ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef lblPeriod As Label, ByRef txtOCINo As DrateTix.FMerge_TextBox, _
                                     ByRef chkIsGroup As CheckBox, Optional ByRef sOCIType As String = "OCI") As Boolean

        Dim sSQL As String
        Dim DS As DataSet
        Dim DT As DataTable


        Try

            ' The button column shows the fixed caption "Refresh" on every row because
            ' UseColumnTextForButtonValue is True. It is inserted last, at index 10, under the
            ' name "Update".
            Dim ButtonColumn As New DataGridViewButtonColumn()
            ButtonColumn.HeaderText = "NCI Refresh"
            ButtonColumn.Text = "Refresh"
            ButtonColumn.UseColumnTextForButtonValue = True
            ButtonColumn.DataPropertyName = ""
            pgTransactionYearType = TransactionYearType

            With dgDetailEntry
                ' Rows are cleared before columns, so a repeated call rebuilds an empty grid
                ' instead of adding a second set of columns.
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Main Transaction"
                ' The Tag on each lookup column is the key that gf_DatagridLookupColumn passes to
                ' AddLookupData, so it must stay in step with that method.
                .Columns(0).Tag = "Fin_OtherCategoryCode"
                ' Widths are header length times a factor. "Main Transaction" has 16 characters,
                ' so 16 * 30 gives 480.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 30

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Sub Transaction"
                .Columns(1).Tag = "Fin_OtherSubCategoryCode"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 30

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Description"
                .Columns(2).Tag = "Fin_OtherDescriptionCode"
                ' The description column is hidden, but its cell Tag is still read by
                ' pf_SaveDetail and gf_OCICategoryChk, and its Value is part of the third row rule
                ' in gf_Validate.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 20
                .Columns(2).Visible = False

                ' Column 3 holds the signed amount: pf_SaveDetail sends a negative value as a
                ' credit and zero or a positive value as a debit.
                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Amount"
                .Columns(3).Tag = "Fin_ForexAmount"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 20

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Local Amount"
                ' Read-only and beige because the user does not type it; 12 header characters * 10
                ' gives a width of 120.
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 10
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige
                .Columns(4).ReadOnly = True
                ' Local columns 4, 6 and 8 are hidden together whenever no period lookup is
                ' supplied.
                If cboPeriod Is Nothing Then .Columns(4).Visible = False

                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                ' "Tax (Inc)/Exp" has 13 characters, so the width is 130.
                .Columns(5).HeaderText = "Tax (Inc)/Exp"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 10

                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Local Tax"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 10
                .Columns(6).DefaultCellStyle.BackColor = Color.Beige
                .Columns(6).ReadOnly = True
                If cboPeriod Is Nothing Then .Columns(6).Visible = False

                .Columns.Insert(7, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                ' The long header uses a small factor: 33 characters * 4 gives 132.
                .Columns(7).HeaderText = "Sub Group Noncontrolling Interest"
                .Columns(7).Width = Len(.Columns(7).HeaderText) * 4

                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(8).HeaderText = "Local Sub Group Noncontrolling Interest"
                ' 39 characters * 3 gives 117, close to the width of column 7.
                .Columns(8).Width = Len(.Columns(8).HeaderText) * 3
                .Columns(8).DefaultCellStyle.BackColor = Color.Beige
                .Columns(8).ReadOnly = True
                If cboPeriod Is Nothing Then .Columns(8).Visible = False

                .Columns.Insert(9, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(9).HeaderText = "NCI"
                ' "NCI" has 3 characters, so 3 * 22 gives 66. gf_TotalAmount sums this column into
                ' txtTotalMI, which gf_Validate checks.
                .Columns(9).Width = Len(.Columns(9).HeaderText) * 22

                ' Index 10 is the last column; gf_DatagridLookupColumn sends it, with column 9, to
                ' the Case Else number box.
                .Columns.Insert(10, ButtonColumn)
                .Columns(10).Width = 50
                .Columns(10).Name = "Update"

            End With

            ' The journal list is optional; when a grid is passed it is bound directly to the
            ' query result.
            If Not dgvSummary Is Nothing Then

                ' Lists the group's journals for the current fiscal year. Because the header table
                ' B sits on the preserved side of the outer joins, each header appears even when
                ' its entity, investing company or sub group has no match; those gaps show as '-'.
                ' The date is converted with style 106 to a day, short month and year text. Rows
                ' are sorted by journal number and then period.
                sSQL = "SELECT Fin_OtherIncomeCode, B.GroupCode, B.SubGroupCode, ISNULL(A.Description, '-') AS Entity, " & _
             "       B.EntityCode, ISNULL(F.Description, '-') AS Sub, ISNULL(E.Description, '-') AS Description, OtherIncomeNo, " & _
             "       CONVERT(char(20), B.Fin_Period_Code, 106) AS JournalDate, B.Remarks, AggregateCode, FiscalPeriod" & _
             " FROM M_Entity_Main A WITH (NOLOCK) RIGHT OUTER JOIN Trx_OtherIncome_Main B WITH (NOLOCK) LEFT OUTER JOIN " & _
             "     M_Period C WITH (NOLOCK) INNER JOIN M_Year D WITH (NOLOCK) ON C.Fin_Year_Code = D.Fin_Year_Code ON " & _
             "     B.Fin_Period_Code = C.Fin_Period_Code And B.GroupCode = D.GroupCode " & _
             "     LEFT OUTER JOIN M_Entity_Details E WITH (NOLOCK) ON " & _
             "     B.InvestingEntity = E.Fin_Entity_Main_Code ON A.Fin_Entity_Main_Code = B.EntityCode " & _
             "     LEFT OUTER JOIN M_Entity_Details F WITH (NOLOCK) ON B.SubGroupCode = F.Fin_Entity_Main_Code" & _
             " WHERE B.GroupCode='" & GroupId & "' AND FiscalYear = '" & CurrentYear & "' ORDER BY OtherIncomeNo, FiscalPeriod"

                DS = clsConnection.gf_ExecuteDataset(sSQL)
                With dgvSummary.dgvData
                    .DataSource = DS.Tables(0)
                    .Refresh()
                    ' Key columns are hidden but stay in the bound table, so they can still be
                    ' read from a selected row.
                    .Columns("Fin_OtherIncomeCode").Visible = False
                    .Columns("GroupCode").Visible = False
                    .Columns("SubGroupCode").Visible = False
                    .Columns("EntityCode").Visible = False
                    .Columns("JournalDate").Visible = False
                    .Columns("Entity").HeaderText = "Entity"
                    .Columns("Sub").HeaderText = "Sub Group"
                    .Columns("Description").HeaderText = "Investing Company"

                    .Columns("OtherIncomeNo").HeaderText = "Journal No"
                    ' "Journal No" has 10 characters, so 10 * 9 gives 90.
                    .Columns("OtherIncomeNo").Width = Len(.Columns("OtherIncomeNo").HeaderText) * 9
                    .Columns("FiscalPeriod").HeaderText = "Period"
                    .Columns("FiscalPeriod").Width = Len(.Columns("FiscalPeriod").HeaderText) * 8
                    ' The Remarks header is left as the column name, 7 characters, so the width is
                    ' 7 * 28 = 196.
                    .Columns("Remarks").Width = Len(.Columns("Remarks").HeaderText) * 28
                    .Columns("AggregateCode").HeaderText = "Aggregate Code"
                    ' "Aggregate Code" has 14 characters, so 14 * 7 gives 98.
                    .Columns("AggregateCode").Width = Len(.Columns("AggregateCode").HeaderText) * 7

                End With

                ' The filter box is checked so the control matches the row filter applied just
                ' below.
                dgvSummary.chkFilterBy.Checked = True

                DT = dgvSummary.dgvData.DataSource
                ' The filter is numeric and unquoted: with CurrentPeriod 3 it reads "FiscalPeriod
                ' = 3", so only that period's journals of the year stay visible. The cast works
                ' because DataSource was set to a DataTable above.
                DT.DefaultView.RowFilter = "FiscalPeriod = " & CurrentPeriod & ""
                dgvSummary.dgvData.DataSource = DT
            End If

            If Not txtOCINo Is Nothing Then

                txtOCINo.Text = ""
                ' The text box is cleared so the helper fills a fresh number. The last argument is
                ' False here, while gf_SaveRecord passes True only after a new header is stored.
                Call clsExtended.gf_AutoNumber("JournalCOI", txtOCINo, "", "", False)


            End If

            With cboEntity
                .ConnectionString = clsConnection.strConnection
                ' GROUP BY collapses the several history rows one entity can have into a single
                ' lookup row. SubGroup_Code is defaulted to an empty string. Later code reads the
                ' key with Text("Fin_Entity_Main_Code"), while the displayed value is Description.
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code FROM Trx_Entity_History WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
            "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' The group filter is held in WhereClause, apart from the base query, with the
                ' grouping appended after it.
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            With cboInvestingCo
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK) " & _
                " INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                ' Only entities flagged IsGroup='True' in the current group can be chosen as the
                ' investing company.
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' AND IsGroup='True' "
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            If Not cboPeriod Is Nothing Then
                ' The period lookup is filled only when the form has one; template forms pass
                ' Nothing.
                clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
            End If
            If Not lblPeriod Is Nothing Then
                lblPeriod.Text = pgTransactionYearType
            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Configures the shareholding lookup and loads the average currency rate for the entity
    ''' selected now. The entity key is written into the query text at the time of the call, so this
    ''' must run again after cboEntity changes. Retrieval calls it only after it has restored the
    ''' entity and period. Passing Nothing for cboPeriod skips the rate lookup, so the currency
    ''' boxes may then also be Nothing.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPercentageOfShareholding As DrateTix.FMerge_LookUp, _
    ByRef cboEntity As DrateTix.FMerge_LookUp, _
    ByRef cboPeriod As DrateTix.FMerge_LookUp, _
    ByRef txtCrCode As DrateTix.FMerge_TextBox, ByRef txtCrDesc As DrateTix.FMerge_TextBox, ByRef txtCurRate As DrateTix.FMerge_NumberBox) As Boolean

        Try

            With cboPercentageOfShareholding
                .ConnectionString = clsConnection.strConnection

                ' Yields up to three rows for the chosen entity, one each for the immediate,
                ' intermediate and ultimate holding. A positive holding h becomes (1 - h/100) *
                ' 100, which is 100 - h; a decimal 80 gives 20. A null or zero holding gives 0,
                ' and a negative holding is kept as it is. UNION ALL keeps equal values as
                ' separate rows.
                .SetQuerry = "WITH Share(Fin_Entity_Main_Code, Percentage) AS " & _
                    "    ( " & _
                    "        SELECT Fin_Entity_Main_Code, CASE WHEN ISNULL(ImmediateHolding, 0) > 0 THEN " & _
                    "               (1 - (ISNULL(ImmediateHolding, 0) / 100)) * 100 " & _
                    "               ELSE ISNULL(ImmediateHolding, 0) END " & _
                    "         FROM M_Entity_Main WITH (NOLOCK) " & _
                    "        WHERE Group_Code = '" & GroupId & "' AND " & _
                    "              Fin_Entity_Main_Code = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' " & _
                    "        UNION ALL " & _
                    "        SELECT Fin_Entity_Main_Code, CASE WHEN ISNULL(IntermediateHolding, 0) > 0 THEN " & _
                    "               (1-(ISNULL(IntermediateHolding, 0) / 100)) * 100 " & _
                    "               ELSE ISNULL(IntermediateHolding, 0) END " & _
                    "        FROM M_Entity_Main WITH (NOLOCK) " & _
                    "        WHERE Group_Code = '" & GroupId & "' AND " & _
                    "              Fin_Entity_Main_Code = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' " & _
                    "        UNION ALL " & _
                    "        SELECT Fin_Entity_Main_Code, CASE WHEN ISNULL(UltimateHolding, 0) > 0 THEN " & _
                    "               (1-(ISNULL(UltimateHolding, 0) / 100)) * 100 " & _
                    "               ELSE ISNULL(UltimateHolding, 0) END " & _
                    "        FROM M_Entity_Main WITH (NOLOCK) " & _
                    "        WHERE Group_Code = '" & GroupId & "' AND " & _
                    "              Fin_Entity_Main_Code = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' " & _
                    "    ) SELECT Fin_Entity_Main_Code, Percentage FROM Share"
                ' Where and order parts are blank because the whole statement, filters included,
                ' is already in SetQuerry.
                .WhereClause = ""
                .OrderBy = ""
                .ReturnValue = "Percentage"
                .AllowTextValidating = False
            End With

            If Not cboPeriod Is Nothing Then
                ' The rate box is cleared first so the previous entity's rate is not left when the
                ' helper sets nothing.
                txtCurRate.Text = ""
                ' Rate type "Average" is requested for the selected entity and period; the helper
                ' also fills the currency code and description boxes.
                Call clsExtended.gf_RetrieveCurrency(cboEntity, txtCurRate, txtCrCode, txtCrDesc, cboPeriod, "Average")
                ' The returned rate is reformatted through the number-box formatter.
                txtCurRate.Text = DrateTix.clsExtend.gf_NumBoxFormatNumber(txtCurRate.Text)
            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure, marking either the control
    ''' through ErrorProvider or the grid cell's ErrorText. The order is: investing company, entity,
    ''' journal number, percentage, period, rate, the non-zero totals (skipped for templates), a
    ''' unique journal number, the row rules, and last the year locks. A blank sFinCode means a new
    ''' journal. The totals boxes must be refreshed by gf_TotalAmount before this runs.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef txtTotalForex As DrateTix.FMerge_TextBox, ByRef txtTotalLocal As DrateTix.FMerge_TextBox, ByRef txtTotalMI As DrateTix.FMerge_TextBox, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef ErrorProvider As ErrorProvider, ByRef txtOCINo As DrateTix.FMerge_TextBox, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboPercentageOfShareholding As DrateTix.FMerge_LookUp, ByRef chkIsGroup As CheckBox, ByRef txtCurRate As DrateTix.FMerge_NumberBox, ByRef bIsTemplate As Boolean, Optional ByVal sFinCode As String = "", Optional ByRef sBatchErrorStatus As String = "") As Boolean

        Dim iLoop As Integer
        Dim iDetailCount As Integer

        Dim sSQL As String
        Dim DS As DataSet
        Dim DT As DataTable
        Try

            ' Markers from an earlier attempt are cleared so that only the current failure is
            ' shown.
            ErrorProvider.Clear()

            If cboInvestingCo.Text = "" Then
                ErrorProvider.SetError(cboInvestingCo, clsError.resourcesError.GetString("InvalidcboInvest"))
                gf_Validate = False
                Exit Function
            End If

            If cboEntity.Text = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
                gf_Validate = False
                Exit Function
            End If

            If Not txtOCINo Is Nothing Then
                If txtOCINo.Text = "" Then
                    Call ErrorProvider.SetError(txtOCINo, clsError.resourcesError.GetString("TrxJournalNo"))
                    gf_Validate = False
                    Exit Function
                ElseIf txtOCINo.Text.Contains(" ") = True Then
                    Call ErrorProvider.SetError(txtOCINo, clsError.resourcesError.GetString("JournalNoBlankSpace"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' The percentage overload clears ErrorProvider again; this does no harm because any
            ' earlier failure has already returned.
            If gf_Validate(ErrorProvider, cboPercentageOfShareholding) = False Then
                gf_Validate = False : Exit Function
            End If

            If Not cboPeriod Is Nothing Then
                If cboPeriod.Text = "" Then
                    ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If Not txtCurRate Is Nothing Then
                ' CDbl on text that is not a number throws; the outer Catch then reports it and
                ' returns False. A rate of zero or below, such as "0.00", is rejected.
                If CDbl(txtCurRate.Text) <= 0 Then
                    ErrorProvider.SetError(txtCurRate, clsError.resourcesError.GetString("InvalidForex"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If bIsTemplate = False Then

                ' A non-template journal fails when both the NCI total and the forex total are
                ' zero. The markers go on the NCI and local total boxes.
                If clsExtended.IsDBNumberNull(txtTotalMI.Text) = 0 And clsExtended.IsDBNumberNull(txtTotalForex.Text) = 0 Then
                    ErrorProvider.SetError(txtTotalMI, clsError.resourcesError.GetString("InvalidOCITransaction"))
                    ErrorProvider.SetError(txtTotalLocal, clsError.resourcesError.GetString("InvalidOCITransaction"))
                    gf_Validate = False
                    Exit Function
                End If
            End If


            If Not txtOCINo Is Nothing Then
                If sFinCode <> "" Then
                    ' On update the record's own row is excluded with Fin_OtherIncomeCode <>, so
                    ' keeping the same number passes. Quotes in the journal number are doubled so
                    ' a value like O'1 stays inside the SQL literal.
                    sSQL = "SELECT OtherIncomeNo FROM Trx_OtherIncome_Main WITH (NOLOCK) WHERE GroupCode='" & GroupId & "' AND Fin_OtherIncomeCode <> " & pf_IntegerLiteral(sFinCode) & " AND  " & _
                     "     OtherIncomeNo = '" & Replace(txtOCINo.Text, "'", "''") & "'"
                Else
                    sSQL = "SELECT OtherIncomeNo FROM Trx_OtherIncome_Main WITH (NOLOCK) WHERE GroupCode='" & GroupId & "' AND  OtherIncomeNo = '" & Replace(txtOCINo.Text, "'", "''") & "'"
                End If
                DS = clsConnection.gf_ExecuteDataset(sSQL)
                With DS
                    If .Tables.Count > 0 Then
                        DT = .Tables(0)
                        If DT.Rows.Count > 0 Then
                            Call ErrorProvider.SetError(txtOCINo, clsError.resourcesError.GetString("TrxJournalNoExist"))
                            ' The message is also copied to the ByRef sBatchErrorStatus; no other
                            ' check in this method sets it.
                            sBatchErrorStatus = clsError.resourcesError.GetString("TrxJournalNoExist")
                            gf_Validate = False
                            Exit Function
                        End If
                        DT = Nothing
                    End If
                End With
                DS = Nothing
            End If

            ' iDetailCount is set to zero here.
            iDetailCount = 0

            With dgvDetails

                ' Three rules apply to each row. A non-zero amount needs a main transaction. An
                ' amount plus a main transaction needs a sub transaction. A main, sub and
                ' description together need an amount. For example, amount 500 with no main fails
                ' the first rule, while a row that has only a main transaction passes, because its
                ' amount is Nothing.
                For iLoop = 0 To .Rows.Count - 1

                    If .Rows(iLoop).Cells(3).Value IsNot Nothing Then
                        ' An amount of exactly 0 skips the first rule, so a zero row without a
                        ' main transaction is accepted.
                        If .Rows(iLoop).Cells(3).Value <> 0 Then
                            If .Rows(iLoop).Cells(0).Value Is Nothing Or clsExtended.IsDBStrNull(.Rows(iLoop).Cells(0).Value) = "" Then
                                ' The amount cell is selected, but the error text goes on the main
                                ' transaction cell.
                                .Rows(iLoop).Cells(3).Selected = True
                                .Rows(iLoop).Cells(0).ErrorText = clsError.resourcesError.GetString("InvalidcboMainCategory")
                                gf_Validate = False
                                Exit Function
                            End If
                        End If
                    End If

                    ' The rule needs both the amount and the main cells to be non-Nothing, so a
                    ' blank row added by the grid is skipped.
                    If .Rows(iLoop).Cells(3).Value IsNot Nothing And .Rows(iLoop).Cells(0).Value IsNot Nothing Then
                        If .Rows(iLoop).Cells(1).Value Is Nothing Or clsExtended.IsDBStrNull(.Rows(iLoop).Cells(1).Value) = "" Then
                            .Rows(iLoop).Cells(1).Selected = True
                            .Rows(iLoop).Cells(1).ErrorText = clsError.resourcesError.GetString("InvalidcboSubCategory")
                            gf_Validate = False
                            Exit Function
                        End If
                    End If


                    ' The description column is hidden, so this rule fires only when code has
                    ' filled cell 2's Value, as retrieval and the lookup do.
                    If .Rows(iLoop).Cells(0).Value IsNot Nothing And .Rows(iLoop).Cells(1).Value IsNot Nothing And _
                       .Rows(iLoop).Cells(2).Value IsNot Nothing Then
                        If .Rows(iLoop).Cells(3).Value Is Nothing Or clsExtended.IsDBStrNull(.Rows(iLoop).Cells(3).Value) = "" Then
                            .Rows(iLoop).Cells(3).Selected = True
                            .Rows(iLoop).Cells(3).ErrorText = clsError.resourcesError.GetString("InvalidOCITransaction")
                            gf_Validate = False
                            Exit Function
                        End If
                    End If

                Next iLoop

            End With

            ' Lock checks run only when a period is on the form. The first checks the selected
            ' period. The second checks the period already stored for an existing record, so
            ' moving a journal out of a locked period is also caught.
            If Not cboPeriod Is Nothing Then
                If clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
                    gf_Validate = False
                    Exit Function
                End If
                ' bIsDelete is False because this is a save; the delete path is not routed through
                ' this method.
                If Me.gf_ValidateRecord(ErrorProvider, sFinCode, False, cboPeriod) = False Then
                    gf_Validate = False
                    Exit Function
                End If
            End If

            gf_Validate = True

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' The percentage must be non-blank and numeric, between -100 and 100 inclusive. For example,
    ''' -100 and 100 pass, while 100.5 and "abc" fail. The result starts as True, so reaching the
    ''' end means the value is valid.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
    ByRef cboPercentageOfShareholding As DrateTix.FMerge_LookUp) As Boolean

        Try
            gf_Validate = True

            ErrorProvider.Clear()

            ' A blank value is rejected before any conversion is tried.
            If cboPercentageOfShareholding.Text = "" Then
                ErrorProvider.SetError(cboPercentageOfShareholding, clsError.resourcesError.GetString("PercentageShareholdingBlank"))
                gf_Validate = False
                Exit Function
            End If

            If cboPercentageOfShareholding.Text <> "" Then
                Try
                    ' Both bounds use CDbl on the displayed text, so the value checked is the one
                    ' the save sends as NVarChar.
                    If CDbl(cboPercentageOfShareholding.Text) < -100 Then
                        ErrorProvider.SetError(cboPercentageOfShareholding, clsError.resourcesError.GetString("InvalidPercentage"))
                        gf_Validate = False
                        Exit Function
                    End If

                    If CDbl(cboPercentageOfShareholding.Text) > 100 Then
                        ErrorProvider.SetError(cboPercentageOfShareholding, clsError.resourcesError.GetString("InvalidPercentage"))
                        gf_Validate = False
                        Exit Function
                    End If
                Catch ex As Exception
                    ' The inner Catch turns a failed conversion into an InvalidPercentage marker
                    ' instead of letting it reach the general error handler.
                    ErrorProvider.SetError(cboPercentageOfShareholding, clsError.resourcesError.GetString("InvalidPercentage"))
                    gf_Validate = False
                    Exit Function
                End Try
            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function
    ''' <summary>
    ''' Validate to Trx Record.
    ''' </summary>
    ''' <returns>True/False</returns>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As ErrorProvider, ByRef sFinCode As String, ByRef bIsDelete As Boolean, ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean

        Dim sPeriodCode As String
        Dim ods As DataSet
        Dim odt As DataTable
        Dim Str_SQL As String
        Dim sErrorMessage As String

        Try
            ' Set to True first, so a new record (blank sFinCode) leaves by the early exit as
            ' valid.
            gf_ValidateRecord = True

            If sFinCode = "" Then
                Exit Function
            End If

            ' Defaults to "0", so a code with no stored header is checked against period 0.
            sPeriodCode = "0"
            ods = New DataSet
            Str_SQL = "SELECT Fin_Period_code FROM Trx_OtherIncome_Main A WITH (NOLOCK) WHERE A.GroupCode = '" & GroupId & "' AND Fin_OtherIncomeCode = '" & pf_IntegerLiteral(sFinCode) & "'"
            ods = clsConnection.gf_ExecuteDataset(Str_SQL)
            With ods
                If .Tables.Count > 0 Then
                    odt = .Tables(0)
                    If odt.Rows.Count > 0 Then
                        sPeriodCode = odt.Rows(0).Item("Fin_Period_code")
                    End If
                    odt = Nothing
                End If
            End With
            ods = Nothing

            sErrorMessage = ""
            ' The stored period is checked, but the message is shown on cboPeriod because that is
            ' the period control on the form.
            If Not clsData.gf_ValidateYearLockRecord(sPeriodCode, bIsDelete, False, sErrorMessage) Then
                ErrorProvider.SetError(cboPeriod, sErrorMessage)
                gf_ValidateRecord = False
                Exit Function
            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateRecord = False
        End Try
    End Function


    ''' <summary>
    ''' Save OCI-Subsidiary Transactions 
    ''' </summary>
    ''' <param name="sFinCode">FinCode - Empty value for New Record Add</param>
    ''' <param name="cboEntity">Not Group - sub Group, No - Entity</param>
    ''' <param name="cboInvestingCo">Investing company</param>
    ''' <param name="cboPercentageOfShareholding">Percentage of shareholding</param>
    ''' <returns>True / False</returns>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef cboEntity As DrateTix.FMerge_LookUp, _
    ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
    ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                  ByRef txtRemarks As DrateTix.FMerge_TextBox, ByRef txtOCINo As DrateTix.FMerge_TextBox, ByRef txtAggregate As DrateTix.FMerge_TextBox, ByRef cboPercentageOfShareholding As DrateTix.FMerge_LookUp, ByRef chkIsGroup As CheckBox, ByRef chkAllowOverwrite As CheckBox, ByRef txtCurRate As DrateTix.FMerge_NumberBox, ByRef chkAllowUpdate As CheckBox, ByRef sFormName As String, Optional ByRef sOCIType As String = "OCI") As Boolean


        Dim sProcName As String
        Dim sExistingJournalNo As String
        Dim sMsg As String
        Dim sAuditSqlFCRemarks As String

        Dim ExistingYear As String
        Dim ExistingPeriod As String

        Dim sParam1 As SqlClient.SqlParameter
        Dim sParam2 As SqlClient.SqlParameter
        Dim sParam3 As SqlClient.SqlParameter
        Dim sParam4 As SqlClient.SqlParameter
        Dim sParam5 As SqlClient.SqlParameter
        Dim sParam6 As SqlClient.SqlParameter
        Dim sParam7 As SqlClient.SqlParameter
        Dim sParam8 As SqlClient.SqlParameter
        Dim sParam9 As SqlClient.SqlParameter
        Dim sParam10 As SqlClient.SqlParameter
        Dim sParam11 As SqlClient.SqlParameter
        Dim sParam12 As SqlClient.SqlParameter
        Dim sParam13 As SqlClient.SqlParameter
        Dim sParam14 As SqlClient.SqlParameter
        Dim sParam15 As SqlClient.SqlParameter
        Dim sParam16 As SqlClient.SqlParameter
        Dim sParam17 As SqlClient.SqlParameter
        Dim sParam18 As SqlClient.SqlParameter


        ' The whole save is one transaction, in this order: on update, delete the old detail rows;
        ' write the audit entry; run the header procedure; insert each detail row; for a new
        ' journal, advance the journal counter; then commit. If any step returns False or throws,
        ' everything is rolled back and the result is False. The header row is kept on update and
        ' rewritten by the update procedure.
        Try
            sMsg = ""
            sAuditSqlFCRemarks = ""

            sExistingJournalNo = "" : ExistingYear = "" : ExistingPeriod = ""

            sParam1 = New SqlClient.SqlParameter("@Fin_OtherIncomeCode", SqlDbType.Int)
            sParam2 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            sParam3 = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            sParam4 = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            sParam5 = New SqlClient.SqlParameter("@InvestingEntity", SqlDbType.Int)
            sParam6 = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            sParam7 = New SqlClient.SqlParameter("@ShareholdingPercentage", SqlDbType.NVarChar)
            sParam8 = New SqlClient.SqlParameter("@AggregateCode", SqlDbType.NVarChar)
            sParam9 = New SqlClient.SqlParameter("@Fin_ParentOtherIncomeCode", SqlDbType.Int)
            sParam10 = New SqlClient.SqlParameter("@TransactionUpload", SqlDbType.Bit)
            sParam11 = New SqlClient.SqlParameter("@Allow_Overwrite", SqlDbType.Bit)
            sParam12 = New SqlClient.SqlParameter("@CurrencyRate", SqlDbType.Decimal)
            sParam13 = New SqlClient.SqlParameter("@OtherIncomeNo", SqlDbType.NVarChar)
            sParam14 = New SqlClient.SqlParameter("@OCI_Type", SqlDbType.NVarChar)
            sParam15 = New SqlClient.SqlParameter("@Remarks", SqlDbType.NVarChar)
            sParam16 = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            sParam17 = New SqlClient.SqlParameter("@AllowUpdate", SqlDbType.Int)
            ' sParam18 carries the new header code back from the insert procedure. pf_SaveDetail
            ' then reads its Value on both paths.
            sParam18 = New SqlClient.SqlParameter("@Fin_OtherIncomeCodeReturn", SqlDbType.Int)

            clsConnection.gf_BeginTrans()

            ' A blank sFinCode selects the insert procedure; any other value updates that record.
            If sFinCode = "" Then
                sProcName = "Finproc_Trx_OtherIncome_MainInsert"

                With sParam18
                    ' Output direction makes the insert procedure fill in the new code. The
                    ' parameter is only put in the call array on insert, as the IIf below shows.
                    .Direction = ParameterDirection.Output
                    .Value = ""
                    .Value = 0
                End With

                sMsg = "Insert"
            Else
                ' The old journal number is read only to build the audit remark. A change from
                ' J001 to J002 gives: Journal no has been change from "J001" to "J002".
                Call gf_RetrieveExistingRecord(sFinCode, sExistingJournalNo, ExistingYear, ExistingPeriod)

                If sExistingJournalNo <> txtOCINo.Text Then
                    sAuditSqlFCRemarks = "Journal no has been change from " & """" & sExistingJournalNo & """" & _
                                  " to " & """" & txtOCINo.Text & """"
                End If

                sProcName = "Finproc_Trx_OtherIncome_MainUpdate"
                ' On update the existing code is placed in sParam18 so the detail insert uses the
                ' same code as on insert, even though this parameter is left out of the update
                ' call.
                sParam18.Value = sFinCode

                sParam1.Value = sFinCode

                ' Details-only mode (bAll False) opens no transaction of its own, so the delete
                ' joins this one and is undone if a later step fails.
                If gf_DeleteRecord(sFinCode, False, sFormName) = False Then
                    clsConnection.gf_RollbackTrans()
                    Exit Function
                End If
                sMsg = "Update"
            End If

            ' When the group box is checked, the entity lookup holds a sub group: its key goes to
            ' SubGroupCode and EntityCode is 0. Otherwise the two are swapped. Retrieval restores
            ' the box from SubGroupCode > 0, so these zeros must be kept.
            If chkIsGroup.Checked = True Then
                sParam3.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sParam4.Value = 0
                sParam5.Value = cboInvestingCo.Text("Fin_Entity_Main_Code")
            Else
                sParam3.Value = 0
                sParam4.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sParam5.Value = cboInvestingCo.Text("Fin_Entity_Main_Code")
            End If

            'Master
            sParam2.Value = GroupId
            ' sOCIType defaults to "OCI" when the caller omits it.
            sParam14.Value = sOCIType


            ' The check box values are passed as Booleans to the Bit parameter here and to the Int
            ' parameter below.
            sParam11.Value = chkAllowOverwrite.Checked

            sParam6.Value = cboPeriod.Text("Fin_Period_Code")
            ' The percentage is stored as the lookup's text, not converted, so retrieval can
            ' assign it back to Text unchanged.
            sParam7.Value = cboPercentageOfShareholding.Text
            sParam8.Value = txtAggregate.Text
            sParam12.Value = txtCurRate.Text
            sParam13.Value = txtOCINo.Text
            sParam15.Value = txtRemarks.Text

            'Common Properties
            sParam9.Value = 0
            ' The inherited LoginId records who saved the journal.
            sParam16.Value = LoginId
            sParam17.Value = chkAllowUpdate.Checked

            Dim sCurrentYear As String
            Dim sCurrentPeriod As String

            sCurrentYear = ""
            sCurrentPeriod = ""
            ' Despite its name, this variable holds the selected period key; the helper derives
            ' the fiscal year and period from it for the audit entry.
            Dim sSubGrpCode As String = cboPeriod.Text("Fin_Period_Code")

            Call clsExtended.gs_RetrieveFinancialYearNPeriod(sSubGrpCode, sCurrentYear, sCurrentPeriod)

            ' The audit row is written before the header but inside the transaction, so a later
            ' failure rolls it back as well. Remarks are non-empty only when the journal number
            ' changed on update, and the action is "Insert" or "Update".
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", txtOCINo.Text, "", "", "", "", sCurrentYear, sCurrentPeriod, sAuditSqlFCRemarks, sMsg, True, "") = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If


            ' IIf evaluates both branches and returns the output parameter only for a new record.
            ' On update the last array entry is Nothing.
            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, _
            New SqlClient.SqlParameter() {sParam1, sParam2, sParam3, sParam4, sParam5, sParam6, sParam7, sParam8, _
                                          sParam9, sParam10, sParam11, sParam12, sParam13, sParam14, sParam15, sParam16, sParam17, _
                                          IIf(sFinCode = "", sParam18, Nothing)})

            ' For an insert the code comes from the output parameter, and for an update from the
            ' value set earlier. pf_SaveDetail catches its own errors and returns False, which
            ' triggers the rollback here.
            If pf_SaveDetail(sParam18.Value, dgDetailEntry, txtCurRate, cboPercentageOfShareholding) = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            If sFinCode = "" Then
                ' The journal counter is advanced (True) only for a new journal and only after its
                ' rows are stored; a failure undoes the whole save.
                If clsExtended.gf_AutoNumber("JournalCOI", txtOCINo, "", "", True) = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
            End If

            ' This is the only commit point in the method; every earlier exit rolls back first.
            clsConnection.gf_CommitTrans()


            gf_SaveRecord = True

        Catch ex As Exception
            ' Any exception, including one from the procedure calls, rolls back the whole unit
            ' before it is reported.
            clsConnection.gf_RollbackTrans()
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function


    ''' <summary>
    ''' Returns the stored journal number, fiscal year and period of a header through the ByRef
    ''' arguments. If no row matches, or the query throws, the arguments keep the values the caller
    ''' passed in, which both callers set to empty strings. Exceptions are caught and not reported.
    ''' </summary>
    Private Sub gf_RetrieveExistingRecord(ByRef sFinCode As String, ByRef sExistingJournalNo As String, _
                                          ByRef sExistingYear As String, ByRef sExistingPeriod As String)

        Dim DS As DataSet
        Dim DT As DataTable
        Dim sSQL As String

        Try
            DS = New DataSet
            ' Inner joins to period and year mean that a header whose period or year row is
            ' missing yields no row.
            sSQL = "SELECT OtherIncomeNo, FiscalYear, FiscalPeriod" & _
                   " FROM Trx_OtherIncome_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                   "A.Fin_Period_Code = B.Fin_Period_Code " & _
                   "     INNER JOIN M_Year C WITH (NOLOCK) ON B.Fin_Year_Code = C.Fin_Year_Code" & _
                   " WHERE A.GroupCode = '" & GroupId & "' AND " & _
                   "Fin_OtherIncomeCode = '" & pf_IntegerLiteral(sFinCode) & "'"

            DS = clsConnection.gf_ExecuteDataset(sSQL)
            With DS
                If .Tables.Count > 0 Then
                    DT = .Tables(0)
                    If DT.Rows.Count > 0 Then
                        ' Only the first row is read; the code filter is meant to match a single
                        ' header.
                        sExistingJournalNo = DT.Rows(0).Item("OtherIncomeNo")
                        sExistingYear = DT.Rows(0).Item("FiscalYear")
                        sExistingPeriod = DT.Rows(0).Item("FiscalPeriod")
                    End If
                    DT = Nothing
                End If
            End With
            DS = Nothing

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Normalises a record code before it is placed in SQL text. Nothing or blank gives "0".
    ''' Otherwise the trimmed text must be a whole number with an optional leading sign, and it is
    ''' written back in invariant form.
    ''' </summary>
    Private Shared Function pf_IntegerLiteral(ByVal sValue As String) As String
        ' Blank input maps to "0", so a lookup with no code matches no real record instead of
        ' producing broken SQL.
        If sValue Is Nothing OrElse sValue.Trim() = "" Then Return "0"
        ' Trimming allows outer spaces, since AllowLeadingSign on its own does not. For example, "
        ' 42 " gives "42", "+5" gives "5" and "-7" gives "-7". Text such as "4.2" or "12a" throws
        ' FormatException, and a value outside the Int32 range throws OverflowException; callers'
        ' Try blocks handle these.
        Return Integer.Parse(sValue.Trim(), System.Globalization.NumberStyles.AllowLeadingSign, System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Store OCI Transaction Detail.
    ''' </summary>
    ''' <returns>True / False</returns>
    Private Function pf_SaveDetail(ByRef sFinCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef txtCurRate As DrateTix.FMerge_NumberBox, ByRef cboPercentageOfShareholding As DrateTix.FMerge_LookUp) As Boolean

        Dim lParam1 As SqlClient.SqlParameter
        Dim lParam2 As SqlClient.SqlParameter
        Dim lParam3 As SqlClient.SqlParameter
        Dim lParam4 As SqlClient.SqlParameter
        Dim lParam5 As SqlClient.SqlParameter
        Dim lParam6 As SqlClient.SqlParameter
        Dim lParam7 As SqlClient.SqlParameter
        Dim lParam8 As SqlClient.SqlParameter
        Dim lParam9 As SqlClient.SqlParameter
        Dim lParam10 As SqlClient.SqlParameter
        Dim lParam11 As SqlClient.SqlParameter
        Dim lParam12 As SqlClient.SqlParameter
        Dim lParam13 As SqlClient.SqlParameter
        Dim lParam14 As SqlClient.SqlParameter


        Dim sProcNameDetail As String
        Dim iLoop As Integer

        ' Inserts one detail row for each grid row whose main transaction text is not blank, all
        ' under the same header code, rate and percentage. Sub and description keys come from cell
        ' Tags, not display text, so those cells must have been filled through the lookup or by
        ' retrieval. The main category is not sent, because retrieval rebuilds it from the sub
        ' category. This runs inside the caller's transaction and does not commit.
        Try
            pf_SaveDetail = True

            sProcNameDetail = "Finproc_Trx_OtherIncome_DetailsInsert"

            lParam1 = New SqlClient.SqlParameter("@Fin_OtherIncomeCode", SqlDbType.Int)
            lParam2 = New SqlClient.SqlParameter("@Fin_OtherSubCategoryCode", SqlDbType.Int)
            lParam3 = New SqlClient.SqlParameter("@Fin_OtherDescriptionCode", SqlDbType.Int)
            lParam4 = New SqlClient.SqlParameter("@Debit", SqlDbType.Decimal)
            lParam5 = New SqlClient.SqlParameter("@Credit", SqlDbType.Decimal)
            lParam6 = New SqlClient.SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            lParam7 = New SqlClient.SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            lParam8 = New SqlClient.SqlParameter("@Forex_Credit", SqlDbType.Decimal)
            lParam9 = New SqlClient.SqlParameter("@ShareholdingPercentage", SqlDbType.NVarChar)
            lParam10 = New SqlClient.SqlParameter("@Forex_Tax", SqlDbType.Decimal)
            lParam11 = New SqlClient.SqlParameter("@Local_Tax", SqlDbType.Decimal)
            lParam12 = New SqlClient.SqlParameter("@Forex_SubGroup_MI", SqlDbType.Decimal)
            lParam13 = New SqlClient.SqlParameter("@Local_SubGroup_MI", SqlDbType.Decimal)
            lParam14 = New SqlClient.SqlParameter("@Forex_MI", SqlDbType.Decimal)

            With dgDetailEntry

                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        ' An empty or Nothing cell equals "" under VB string comparison, so blank
                        ' rows, including the grid's new-entry row, are skipped.
                        If CStr(.Rows(iLoop).Cells(0).Value) <> "" Then
                            lParam1.Value = sFinCode
                            ' Only the sub category key is stored; retrieval joins from the sub
                            ' category to find its main category again.
                            lParam2.Value = .Rows(iLoop).Cells(1).Tag
                            lParam3.Value = clsExtended.IsDBNumberNothing(.Rows(iLoop).Cells(2).Tag)
                            lParam6.Value = txtCurRate.Text
                            lParam9.Value = cboPercentageOfShareholding.Text
                            lParam10.Value = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells(5).Value)
                            lParam11.Value = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells(6).Value)
                            lParam12.Value = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells(7).Value)
                            lParam13.Value = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells(8).Value)
                            lParam14.Value = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells(9).Value)

                            ' The sign of column 3 decides the side for both amounts. For amount
                            ' -150 with local -600, Credit is 150, Forex_Credit is 600, and both
                            ' debits are 0. For amount 150 the debits get the values and the
                            ' credits 0. Zero takes the debit branch. Column 3 goes to
                            ' Debit/Credit and column 4 to the Forex_ pair, and retrieval reverses
                            ' this as Debit minus Credit.
                            If clsExtended.FormatNumber(.Rows(iLoop).Cells(3).Value, True) < 0 Then
                                lParam5.Value = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells(3).Value) * -1
                                lParam8.Value = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells(4).Value) * -1

                                lParam4.Value = 0
                                lParam7.Value = 0
                            Else
                                lParam5.Value = 0
                                lParam8.Value = 0
                                lParam4.Value = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells(3).Value)
                                lParam7.Value = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells(4).Value)
                            End If
                            ' The same parameter objects are reused for every row with new values,
                            ' one procedure call per row.
                            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcNameDetail, _
                                New SqlClient.SqlParameter() {lParam1, lParam2, lParam3, lParam4, lParam5, lParam6, lParam7, lParam8, lParam9, lParam10, lParam11, lParam12, lParam13, lParam14})
                        End If
                    Next iLoop
                End If
            End With

        Catch ex As Exception
            ' On error, rows already inserted stay in the open transaction; the caller rolls them
            ' back when this returns False.
            Call gclsError.gf_ErrorHandler(ex, True)
            pf_SaveDetail = False
        End Try
    End Function

    ''' <summary>
    ''' Delete Previous Record.
    ''' </summary>
    ''' <param name="bAll">One = True</param>
    ''' <returns>True/False</returns>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bAll As Boolean, ByRef sFormName As String) As Boolean

        Dim sParam1 As SqlClient.SqlParameter
        Dim sProcName As String

        Dim sExistingJournalNo As String
        Dim sExistingYear As String
        Dim sExistingPeriod As String

        ' Two modes. With bAll True it opens its own transaction, deletes the details, writes a
        ' "Delete" audit entry from the stored header, deletes the header and commits. With bAll
        ' False it only deletes the details and relies on the caller's transaction, as
        ' gf_SaveRecord does on update. A blank code exits at once, returning the Boolean default
        ' False.
        Try
            If sFinCode = "" Then
                Exit Function
            End If

            ' A transaction is opened here only in full-delete mode, so details-only mode does not
            ' nest inside gf_SaveRecord's transaction.
            If bAll = True Then
                clsConnection.gf_BeginTrans()
            End If

            sProcName = "Finproc_Trx_OtherIncome_DetailsDelete"
            sParam1 = New SqlClient.SqlParameter("@Fin_OtherIncomeCode", SqlDbType.Int)
            sParam1.Value = sFinCode
            ' Details are deleted first in both modes, so in full mode the header still exists for
            ' the audit lookup below.
            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, _
            New SqlClient.SqlParameter() {sParam1})

            If bAll = True Then
                sExistingJournalNo = ""
                sExistingYear = ""
                sExistingPeriod = ""

                ' The stored number, year and period are read before the header is removed,
                ' because gf_RetrieveExistingRecord joins on the header row.
                Call gf_RetrieveExistingRecord(sFinCode, sExistingJournalNo, sExistingYear, sExistingPeriod)

                'Insert Audit Trial
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", sExistingJournalNo, "", "", "", "", sExistingYear, sExistingPeriod, "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If

                sProcName = "Finproc_Trx_OtherIncome_MainDelete"
                ' The same code parameter used for the detail delete is passed again to the header
                ' delete.
                Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, _
                New SqlClient.SqlParameter() {sParam1})
            End If

            If bAll = True Then
                clsConnection.gf_CommitTrans()
            End If

            gf_DeleteRecord = True

        Catch ex As Exception
            ' Only a transaction opened here is rolled back; in details-only mode gf_SaveRecord
            ' rolls back when this returns False.
            If bAll = True Then
                clsConnection.gf_RollbackTrans()
            End If
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try

    End Function

    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
            ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef cboPercentageOfShareholding As DrateTix.FMerge_LookUp, _
                                      ByRef cboEntity As DrateTix.FMerge_LookUp, _
             ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                      ByRef txtRemarks As DrateTix.FMerge_TextBox, ByRef txtOCINo As DrateTix.FMerge_TextBox, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblPeriod As Label, ByRef txtAggregate As DrateTix.FMerge_TextBox, ByRef chkIsGroup As CheckBox, ByRef txtCrCode As DrateTix.FMerge_TextBox, ByRef txtCrDesc As DrateTix.FMerge_TextBox, ByRef txtCurRate As DrateTix.FMerge_NumberBox, ByRef chkAllowUpdate As CheckBox, ByRef chkAllowOverwrite As CheckBox, ByRef sOCIType As String) As Boolean

        Dim ODs As DataSet
        Dim sSQL As String
        Dim oDataRowView As DataGridViewRow
        Dim odr2 As DataRow
        Dim iLoop As Integer

        ' Loads a saved journal in steps. It reads the header, rebuilds the form with the first
        ' gf_IntializeForm, then restores entity mode, flags, number, remarks and period. Only
        ' after that does it configure the percentage lookup and rate for the restored entity and
        ' period, and then overwrite them with the stored percentage and rate. Detail rows are
        ' loaded last. If the header is not found, the form is left as it is, but the detail query
        ' still runs.
        Try
            ' This query filters only by the normalised record code.
            sSQL = "SELECT * FROM Trx_OtherIncome_Main WITH (NOLOCK) WHERE Fin_OtherIncomeCode= '" & pf_IntegerLiteral(sFinCode) & "'"
            ODs = clsConnection.gf_ExecuteDataset(sSQL)

            With ODs.Tables(0)
                If .Rows.Count > 0 Then
                    With .Rows(0)

                        ' Re-initialising clears the grid columns and rows, resets the lookups and
                        ' fills a fresh journal number, which the stored number replaces a few
                        ' lines below.
                        Call gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, cboPeriod, lblPeriod, txtOCINo, chkIsGroup, "OCI")


                        ' A positive SubGroupCode means the journal was saved in group mode,
                        ' matching the zeros written by gf_SaveRecord.
                        If clsExtended.IsDBNumberNull(.Item("SubGroupCode")) > 0 Then

                            chkIsGroup.Checked = True
                            cboEntity.ReturnID(clsExtended.IsDBStrNull(.Item("SubGroupCode")), "Fin_Entity_Main_Code")
                            cboInvestingCo.ReturnID(clsExtended.IsDBStrNull(.Item("InvestingEntity")), "Fin_Entity_Main_Code")
                        Else
                            chkIsGroup.Checked = False

                            cboInvestingCo.ReturnID(clsExtended.IsDBStrNull(.Item("InvestingEntity")), "Fin_Entity_Main_Code")
                            cboEntity.ReturnID(clsExtended.IsDBStrNull(.Item("EntityCode")), "Fin_Entity_Main_Code")
                        End If

                        ' A stored zero clears the box and any other number checks it; the same
                        ' rule is used for AllowUpdate below.
                        If clsExtended.IsDBNumberNull(.Item("Allow_Overwrite")) = 0 Then
                            chkAllowOverwrite.Checked = False
                        Else
                            chkAllowOverwrite.Checked = True
                        End If

                        txtAggregate.Text = clsExtended.IsDBStrNull(.Item("AggregateCode"))
                        txtOCINo.Text = clsExtended.IsDBStrNull(.Item("OtherIncomeNo"))
                        txtRemarks.Text = clsExtended.IsDBStrNull(.Item("Remarks"))
                        cboPeriod.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_Period_Code")), "Fin_Period_Code")
                        ' Must follow the restoring of cboEntity and cboPeriod, because it writes
                        ' the entity key into the lookup query and fetches the rate for that
                        ' entity and period.
                        gf_IntializeForm(cboPercentageOfShareholding, cboEntity, cboPeriod, txtCrCode, txtCrDesc, txtCurRate)
                        ' The stored percentage and rate replace whatever the lookup and the rate
                        ' fetch just produced, so the saved values are kept as they were.
                        cboPercentageOfShareholding.Text = .Item("ShareholdingPercentage")
                        txtCurRate.Text = DrateTix.clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Item("CurrencyRate")))
                        ' sOCIType is ByRef, so the stored type is handed back to the caller.
                        sOCIType = clsExtended.IsDBStrNull(.Item("OCI_Type"))

                        If clsExtended.IsDBNumberNull(.Item("AllowUpdate")) = 0 Then
                            chkAllowUpdate.Checked = False
                        Else
                            chkAllowUpdate.Checked = True
                        End If
                    End With
                End If
            End With

            ' Inner joins to sub and main category mean that a detail whose sub category no longer
            ' exists is not loaded. The left join keeps rows that have no description.
            sSQL = "SELECT C.Fin_OtherCategoryCode, C.Description AS MainDesc, A.Fin_OtherSubCategoryCode, B.Description AS SubDesc, " & _
        "       A.Fin_OtherDescriptionCode, D.Description, Debit, Credit, Forex_Rate, " & _
        "       Forex_Debit, Forex_Credit, ShareholdingPercentage, Forex_Tax, Local_Tax, Forex_SubGroup_MI, " & _
        "       Local_SubGroup_MI, Forex_Mi" & _
        " FROM Trx_OtherIncome_Detail A WITH (NOLOCK) INNER JOIN Trx_OtherSubCategory B WITH (NOLOCK) ON " & _
        "     A.Fin_OtherSubCategoryCode = B.Fin_OtherSubCategoryCode " & _
        "     INNER JOIN Trx_OtherCategory C WITH (NOLOCK) ON C.Fin_OtherCategoryCode = B.Fin_OtherCategoryCode " & _
        "     LEFT JOIN Trx_OtherDescription D WITH (NOLOCK) ON " & _
        "     D.Fin_OtherSubCategoryCode = B.Fin_OtherSubCategoryCode AND A.Fin_OtherDescriptionCode = D.Fin_OtherDescriptionCode" & _
        " WHERE Fin_OtherIncomeCode = '" & pf_IntegerLiteral(sFinCode) & "'"
            ODs.Dispose()
            ODs = clsConnection.gf_NewExecuteDataset(sSQL)

            With dgvDetails
                .Rows.Clear()
            End With

            With ODs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The grid was cleared above, so adding Rows.Count rows lets row index
                            ' iLoop match data row iLoop.
                            dgvDetails.Rows.Add(.Rows.Count)
                            For iLoop = 0 To .Rows.Count - 1
                                oDataRowView = dgvDetails.Rows(iLoop)
                                odr2 = .Rows(iLoop)
                                With oDataRowView
                                    .Cells(0).Value = odr2.Item("MainDesc")
                                    .Cells(0).Tag = odr2.Item("Fin_OtherCategoryCode")
                                    .Cells(1).Value = odr2.Item("SubDesc")
                                    .Cells(1).Tag = odr2.Item("Fin_OtherSubCategoryCode")
                                    .Cells(2).Value = clsExtended.IsDBStrNull(odr2.Item("Description"))
                                    .Cells(2).Tag = clsExtended.IsDBNumberNothing(odr2.Item("Fin_OtherDescriptionCode"))
                                    ' The signed amount is rebuilt as Debit minus Credit; Debit 0
                                    ' and Credit 150 gives -150, the value the user entered.
                                    .Cells(3).Value = clsExtended.IsDBNumberNull(odr2.Item("Debit")) - clsExtended.IsDBNumberNull(odr2.Item("Credit"))
                                    .Cells(3).Value = clsExtended.FormatNumber(.Cells(3).Value, True)
                                    .Cells(4).Value = clsExtended.IsDBNumberNull(odr2.Item("Forex_Debit")) - clsExtended.IsDBNumberNull(odr2.Item("Forex_Credit"))
                                    ' Local column 4, like columns 6, 8 and 9, is formatted with
                                    ' False, while forex columns 3, 5 and 7 use True;
                                    ' gf_TotalAmount uses the same split.
                                    .Cells(4).Value = clsExtended.FormatNumber(.Cells(4).Value, False)
                                    .Cells(5).Value = clsExtended.IsDBNumberNull(odr2.Item("Forex_Tax"))
                                    .Cells(5).Value = clsExtended.FormatNumber(.Cells(5).Value, True)
                                    .Cells(6).Value = clsExtended.IsDBNumberNull(odr2.Item("Local_Tax"))
                                    .Cells(6).Value = clsExtended.FormatNumber(.Cells(6).Value, False)
                                    .Cells(7).Value = clsExtended.IsDBNumberNull(odr2.Item("Forex_SubGroup_MI"))
                                    .Cells(7).Value = clsExtended.FormatNumber(.Cells(7).Value, True)
                                    .Cells(8).Value = clsExtended.IsDBNumberNull(odr2.Item("Local_SubGroup_MI"))
                                    .Cells(8).Value = clsExtended.FormatNumber(.Cells(8).Value, False)
                                    .Cells(9).Value = clsExtended.IsDBNumberNull(odr2.Item("Forex_Mi"))
                                    .Cells(9).Value = clsExtended.FormatNumber(.Cells(9).Value, False)
                                End With
                            Next iLoop

                            ' A column and the last row are selected and the selection is then
                            ' cleared, so the grid opens with nothing selected.
                            dgvDetails.Columns(0).Selected = True
                            dgvDetails.Rows(dgvDetails.Rows.Count - 1).Selected = True
                            dgvDetails.ClearSelection()
                        End If
                    End With
                End If
            End With

            gf_RetrieveRecord = True


        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try

    End Function

    Public Overloads Function gf_RetrieveRecord(ByRef sFinTemplateCode As String, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                      ByRef cboEntity As DrateTix.FMerge_LookUp, _
            ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef txtAggregate As DrateTix.FMerge_TextBox, ByRef chkIsGroup As CheckBox, ByRef txtRemarks As DrateTix.FMerge_TextBox, ByRef cboPercentageOfShareholding As DrateTix.FMerge_LookUp) As Boolean

        Dim ODs As DataSet
        Dim sSQL As String

        Dim oDataRowView As DataGridViewRow
        Dim odr2 As DataRow
        Dim iLoop As Integer

        ' Loads a template's entity mode, aggregate code, remarks, percentage and detail rows.
        ' Period, journal number, rate and flags are left alone. Unlike the journal overload, it
        ' does not re-initialise the grid, so the columns must already exist.
        Try
            sSQL = "SELECT * FROM Trx_OtherIncomeTemplate_Main WITH (NOLOCK) WHERE Fin_OtherIncome_Template_Code= '" & pf_IntegerLiteral(sFinTemplateCode) & "'"
            ODs = clsConnection.gf_ExecuteDataset(sSQL)

            With ODs.Tables(0)
                If .Rows.Count > 0 Then
                    With .Rows(0)
                        ' The same SubGroupCode > 0 rule as for journals decides between group
                        ' mode and entity mode.
                        If clsExtended.IsDBNumberNull(.Item("SubGroupCode")) > 0 Then

                            chkIsGroup.Checked = True
                            cboEntity.ReturnID(clsExtended.IsDBStrNull(.Item("SubGroupCode")), "Fin_Entity_Main_Code")
                            cboInvestingCo.ReturnID(clsExtended.IsDBStrNull(.Item("InvestingEntity")), "Fin_Entity_Main_Code")
                        Else
                            chkIsGroup.Checked = False
                            cboInvestingCo.ReturnID(clsExtended.IsDBStrNull(.Item("InvestingEntity")), "Fin_Entity_Main_Code")
                            cboEntity.ReturnID(clsExtended.IsDBStrNull(.Item("EntityCode")), "Fin_Entity_Main_Code")
                        End If

                        txtAggregate.Text = clsExtended.IsDBStrNull(.Item("AggregateCode"))
                        txtRemarks.Text = clsExtended.IsDBStrNull(.Item("Remarks"))

                        ' Passing Nothing for the period skips the rate lookup, so the currency
                        ' boxes may also be Nothing; only the percentage lookup is configured.
                        Call gf_IntializeForm(cboPercentageOfShareholding, cboEntity, Nothing, Nothing, Nothing, Nothing)
                        cboPercentageOfShareholding.Text = .Item("ShareholdingPercentage")


                    End With
                End If
            End With


            sSQL = "SELECT C.Fin_OtherCategoryCode, C.Description AS MainDesc, A.Fin_OtherSubCategoryCode, B.Description AS SubDesc, " & _
        "       A.Fin_OtherDescriptionCode, D.Description, Debit, Credit, Forex_Rate, " & _
        " Forex_Debit, Forex_Credit,        ShareholdingPercentage, Forex_Tax, Local_Tax, Forex_SubGroup_MI, Local_SubGroup_MI, Forex_Mi" & _
        " FROM Trx_OtherIncomeTemplate_Detail A WITH (NOLOCK) INNER JOIN Trx_OtherSubCategory B WITH (NOLOCK) ON " & _
        "     A.Fin_OtherSubCategoryCode = B.Fin_OtherSubCategoryCode " & _
        "     INNER JOIN Trx_OtherCategory C WITH (NOLOCK) ON C.Fin_OtherCategoryCode = B.Fin_OtherCategoryCode " & _
        "     LEFT JOIN Trx_OtherDescription D WITH (NOLOCK) ON " & _
        "     D.Fin_OtherSubCategoryCode = B.Fin_OtherSubCategoryCode AND A.Fin_OtherDescriptionCode = D.Fin_OtherDescriptionCode" & _
        " WHERE Fin_OtherIncome_Template_Code = '" & pf_IntegerLiteral(sFinTemplateCode) & "'"
            ODs.Dispose()
            ' The detail query mirrors the journal overload, but reads the template detail table
            ' keyed by the template code.
            ODs = clsConnection.gf_NewExecuteDataset(sSQL)

            With dgDetailEntry
                .Rows.Clear()
            End With

            With ODs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dgDetailEntry.Rows.Add(.Rows.Count)
                            For iLoop = 0 To .Rows.Count - 1
                                oDataRowView = dgDetailEntry.Rows(iLoop)
                                odr2 = .Rows(iLoop)
                                With oDataRowView
                                    .Cells(0).Value = odr2.Item("MainDesc")
                                    .Cells(0).Tag = odr2.Item("Fin_OtherCategoryCode")
                                    .Cells(1).Value = odr2.Item("SubDesc")
                                    .Cells(1).Tag = odr2.Item("Fin_OtherSubCategoryCode")
                                    .Cells(2).Value = clsExtended.IsDBStrNull(odr2.Item("Description"))
                                    .Cells(2).Tag = clsExtended.IsDBNumberNothing(odr2.Item("Fin_OtherDescriptionCode"))
                                    .Cells(3).Value = clsExtended.IsDBNumberNull(odr2.Item("Debit")) - clsExtended.IsDBNumberNull(odr2.Item("Credit"))
                                    .Cells(3).Value = clsExtended.FormatNumber(.Cells(3).Value, True)
                                    .Cells(4).Value = clsExtended.IsDBNumberNull(odr2.Item("Forex_Debit")) - clsExtended.IsDBNumberNull(odr2.Item("Forex_Credit"))
                                    ' In this overload columns 4 and 6 are formatted with True;
                                    ' the journal overload passes False for them.
                                    .Cells(4).Value = clsExtended.FormatNumber(.Cells(4).Value, True)
                                    .Cells(5).Value = clsExtended.IsDBNumberNull(odr2.Item("Forex_Tax"))
                                    .Cells(5).Value = clsExtended.FormatNumber(.Cells(5).Value, True)
                                    .Cells(6).Value = clsExtended.IsDBNumberNull(odr2.Item("Local_Tax"))
                                    .Cells(6).Value = clsExtended.FormatNumber(.Cells(6).Value, True)
                                    .Cells(7).Value = clsExtended.IsDBNumberNull(odr2.Item("Forex_SubGroup_MI"))
                                    .Cells(7).Value = clsExtended.FormatNumber(.Cells(7).Value, True)
                                    .Cells(8).Value = clsExtended.IsDBNumberNull(odr2.Item("Local_SubGroup_MI"))
                                    .Cells(8).Value = clsExtended.FormatNumber(.Cells(8).Value, False)
                                    .Cells(9).Value = clsExtended.IsDBNumberNull(odr2.Item("Forex_Mi"))
                                    .Cells(9).Value = clsExtended.FormatNumber(.Cells(9).Value, False)
                                End With
                            Next iLoop
                            dgDetailEntry.ClearSelection()
                        End If
                    End With
                End If
            End With

            gf_RetrieveRecord = True


        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Keeps dependent lookup cells consistent after a parent changes, working on the row of the
    ''' first selected cell. With sType blank the selected cell is the main category, and the sub
    ''' and description cells are cleared unless the sub's stored parent equals it. With any other
    ''' sType the selected cell is the sub category, and only the description is checked. Returns
    ''' False only when the selected cell has no key. Exceptions are swallowed, leaving the True set
    ''' at the start.
    ''' </summary>
    Public Function gf_OCICategoryChk(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef iClickRow As Integer, Optional ByRef sType As String = "") As Boolean

        Dim ds As DataSet
        Dim sFinCode As String
        Dim sSQL As String

        Try
            gf_OCICategoryChk = True

            With dgvDetails
                ' The key is read from the selected cell's Tag and turned into a string, so a
                ' missing key compares equal to "".
                sFinCode = clsExtended.IsDBNumberNothing(.Item(.SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex).Tag)
                sFinCode = clsExtended.IsDBStrNull(sFinCode)

                ' Main category mode. For example, main key 5 with a sub whose stored parent is 7
                ' clears both dependent cells; a sub that cannot be found, or a sub key of 0,
                ' clears them as well.
                If sType = "" Then

                    If sFinCode = "" Then
                        .Item(1, .SelectedCells(0).RowIndex).Value = ""
                        .Item(1, .SelectedCells(0).RowIndex).Tag = ""
                        .Item(2, .SelectedCells(0).RowIndex).Value = ""
                        .Item(2, .SelectedCells(0).RowIndex).Tag = ""

                        gf_OCICategoryChk = False : Exit Function
                    Else
                        ' A sub key of 0 means no sub is chosen, so the database is not queried
                        ' and the cells are simply cleared.
                        If Not clsExtended.IsDBNumberNothing(.Item(1, .SelectedCells(0).RowIndex).Tag) = 0 Then
                            sSQL = "SELECT Fin_OtherCategoryCode FROM Trx_OtherSubCategory WITH (NOLOCK) WHERE GroupCode = '" & GroupId & _
                                   "' AND " & _
                                   "      Fin_OtherSubCategoryCode = '" & clsExtended.IsDBNumberNothing(.Item(1, .SelectedCells(0).RowIndex).Tag) & "' "

                            ds = clsConnection.gf_ExecuteDataset(sSQL)
                            With ds
                                If .Tables.Count > 0 Then
                                    If .Tables(0).Rows.Count > 0 Then
                                        ' Parent and child keys are compared as numbers through
                                        ' the same conversion on both sides.
                                        If clsExtended.IsDBNumberNothing(sFinCode) <> clsExtended.IsDBNumberNothing(.Tables(0).Rows(0).Item("Fin_OtherCategoryCode")) Then

                                            dgvDetails.Item(1, dgvDetails.SelectedCells(0).RowIndex).Value = ""
                                            dgvDetails.Item(1, dgvDetails.SelectedCells(0).RowIndex).Tag = ""
                                            dgvDetails.Item(2, dgvDetails.SelectedCells(0).RowIndex).Value = ""
                                            dgvDetails.Item(2, dgvDetails.SelectedCells(0).RowIndex).Tag = ""
                                        End If
                                    Else
                                        dgvDetails.Item(1, dgvDetails.SelectedCells(0).RowIndex).Value = ""
                                        dgvDetails.Item(1, dgvDetails.SelectedCells(0).RowIndex).Tag = ""
                                        dgvDetails.Item(2, dgvDetails.SelectedCells(0).RowIndex).Value = ""
                                        dgvDetails.Item(2, dgvDetails.SelectedCells(0).RowIndex).Tag = ""
                                    End If
                                Else
                                    dgvDetails.Item(1, dgvDetails.SelectedCells(0).RowIndex).Value = ""
                                    dgvDetails.Item(1, dgvDetails.SelectedCells(0).RowIndex).Tag = ""
                                    dgvDetails.Item(2, dgvDetails.SelectedCells(0).RowIndex).Value = ""
                                    dgvDetails.Item(2, dgvDetails.SelectedCells(0).RowIndex).Tag = ""
                                End If
                            End With
                        Else
                            .Item(1, .SelectedCells(0).RowIndex).Value = ""
                            .Item(1, .SelectedCells(0).RowIndex).Tag = ""
                            .Item(2, .SelectedCells(0).RowIndex).Value = ""
                            .Item(2, .SelectedCells(0).RowIndex).Tag = ""
                        End If
                    End If
                Else
                    ' Sub category mode: only the description cell depends on the selected sub
                    ' category.
                    If sFinCode = "" Then
                        .Item(2, .SelectedCells(0).RowIndex).Value = ""
                        .Item(2, .SelectedCells(0).RowIndex).Tag = ""
                        gf_OCICategoryChk = False : Exit Function
                    Else
                        ' A description whose stored sub category differs, or that is missing, is
                        ' cleared; a description key of 0 is cleared without a query.
                        If Not clsExtended.IsDBNumberNothing(.Item(2, .SelectedCells(0).RowIndex).Tag) = 0 Then
                            sSQL = "SELECT Fin_OtherSubCategoryCode FROM Trx_OtherDescription WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " & _
                                   "      Fin_OtherDescriptionCode = '" & clsExtended.IsDBNumberNothing(.Item(2, .SelectedCells(0).RowIndex).Tag) & "'"

                            ds = clsConnection.gf_ExecuteDataset(sSQL)

                            With ds
                                If .Tables.Count > 0 Then
                                    If .Tables(0).Rows.Count > 0 Then
                                        If clsExtended.IsDBNumberNothing(sFinCode) <> clsExtended.IsDBNumberNothing(.Tables(0).Rows(0).Item("Fin_OtherSubCategoryCode")) Then

                                            dgvDetails.Item(2, dgvDetails.SelectedCells(0).RowIndex).Value = ""
                                            dgvDetails.Item(2, dgvDetails.SelectedCells(0).RowIndex).Tag = ""
                                        End If
                                    Else
                                        dgvDetails.Item(2, dgvDetails.SelectedCells(0).RowIndex).Value = ""
                                        dgvDetails.Item(2, dgvDetails.SelectedCells(0).RowIndex).Tag = ""
                                    End If
                                Else
                                    dgvDetails.Item(2, dgvDetails.SelectedCells(0).RowIndex).Value = ""
                                    dgvDetails.Item(2, dgvDetails.SelectedCells(0).RowIndex).Tag = ""
                                End If
                            End With
                        Else
                            .Item(2, .SelectedCells(0).RowIndex).Value = ""
                            .Item(2, .SelectedCells(0).RowIndex).Tag = ""
                        End If
                    End If
                End If
            End With
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Recomputes seven totals from grid columns 3 to 9, counting only rows whose main transaction
    ''' cell has text. Each box starts at 0 and is built up through its own text, adding one cell at
    ''' a time. The boxes are formatted at the end. gf_Validate reads txtTotalForex and txtTotalMI,
    ''' so this must run after grid edits and before validation.
    ''' </summary>
    Public Sub gf_TotalAmount(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
    ByRef txtTotalForex As DrateTix.FMerge_TextBox, _
                              ByRef txtTotalLocal As DrateTix.FMerge_TextBox, _
                              ByRef txtTotalLocalTax As DrateTix.FMerge_TextBox, _
                              ByRef txtTotalForexTax As DrateTix.FMerge_TextBox, _
                              ByRef txtTotalLocalSubGroupMI As DrateTix.FMerge_TextBox, _
                              ByRef txtTotalForexSubGroupMI As DrateTix.FMerge_TextBox, _
                               ByRef txtTotalMI As DrateTix.FMerge_TextBox)

        Dim iLoop As Integer

        Try
            ' Zero is assigned to each box so the first addition starts from a numeric text.
            txtTotalForex.Text = 0
            txtTotalLocal.Text = 0
            txtTotalLocalTax.Text = 0
            txtTotalForexTax.Text = 0
            txtTotalLocalSubGroupMI.Text = 0
            txtTotalForexSubGroupMI.Text = 0
            txtTotalMI.Text = 0

            For iLoop = 0 To dgvDetails.Rows.Count - 1
                ' Late-bound string comparison: a Nothing or empty cell is not greater than "", so
                ' rows without a main transaction are left out of every total.
                If dgvDetails.Rows(iLoop).Cells(0).Value > "" Then
                    ' IsDBNull on Nothing returns False, so the non-short-circuit And never throws
                    ' here; both Nothing and database null cells are skipped.
                    If Not dgvDetails.Rows(iLoop).Cells(3).Value Is Nothing And Not IsDBNull(dgvDetails.Rows(iLoop).Cells(3).Value) Then
                        txtTotalForex.Text = clsExtended.IsDBNumberNull(txtTotalForex.Text) + clsExtended.IsDBNumberNull(dgvDetails.Rows(iLoop).Cells(3).Value)
                    End If

                    If Not dgvDetails.Rows(iLoop).Cells(4).Value Is Nothing And Not IsDBNull(dgvDetails.Rows(iLoop).Cells(4).Value) Then
                        txtTotalLocal.Text = clsExtended.IsDBNumberNull(txtTotalLocal.Text) + clsExtended.IsDBNumberNull(dgvDetails.Rows(iLoop).Cells(4).Value)
                    End If

                    If Not dgvDetails.Rows(iLoop).Cells(5).Value Is Nothing And Not IsDBNull(dgvDetails.Rows(iLoop).Cells(5).Value) Then
                        txtTotalForexTax.Text = clsExtended.IsDBNumberNull(txtTotalForexTax.Text) + clsExtended.IsDBNumberNull(dgvDetails.Rows(iLoop).Cells(5).Value)
                    End If

                    If Not dgvDetails.Rows(iLoop).Cells(6).Value Is Nothing And Not IsDBNull(dgvDetails.Rows(iLoop).Cells(6).Value) Then
                        txtTotalLocalTax.Text = clsExtended.IsDBNumberNull(txtTotalLocalTax.Text) + clsExtended.IsDBNumberNull(dgvDetails.Rows(iLoop).Cells(6).Value)
                    End If
                    If Not dgvDetails.Rows(iLoop).Cells(7).Value Is Nothing And Not IsDBNull(dgvDetails.Rows(iLoop).Cells(7).Value) Then
                        txtTotalForexSubGroupMI.Text = clsExtended.IsDBNumberNull(txtTotalForexSubGroupMI.Text) + clsExtended.IsDBNumberNull(dgvDetails.Rows(iLoop).Cells(7).Value)
                    End If
                    If Not dgvDetails.Rows(iLoop).Cells(8).Value Is Nothing And Not IsDBNull(dgvDetails.Rows(iLoop).Cells(8).Value) Then
                        txtTotalLocalSubGroupMI.Text = clsExtended.IsDBNumberNull(txtTotalLocalSubGroupMI.Text) + clsExtended.IsDBNumberNull(dgvDetails.Rows(iLoop).Cells(8).Value)
                    End If
                    If Not dgvDetails.Rows(iLoop).Cells(9).Value Is Nothing And Not IsDBNull(dgvDetails.Rows(iLoop).Cells(9).Value) Then
                        txtTotalMI.Text = clsExtended.IsDBNumberNull(txtTotalMI.Text) + clsExtended.IsDBNumberNull(dgvDetails.Rows(iLoop).Cells(9).Value)
                    End If

                End If
            Next iLoop

            ' The forex totals are formatted with True and the local and NCI totals with False,
            ' the same split used when retrieving a journal.
            txtTotalForex.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtTotalForex.Text), True)
            txtTotalLocal.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtTotalLocal.Text), False)
            txtTotalForexTax.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtTotalForexTax.Text), True)
            txtTotalLocalTax.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtTotalLocalTax.Text), False)
            txtTotalForexSubGroupMI.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtTotalForexSubGroupMI.Text), True)
            txtTotalLocalSubGroupMI.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtTotalLocalSubGroupMI.Text), False)
            txtTotalMI.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtTotalMI.Text), False)

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Attaches the editor for the clicked column of the current row. Columns 0 to 2 get lookups
    ''' scoped to the group, and columns 1 and 2 are also filtered by the parent keys in the current
    ''' row's Tags. Other columns get number boxes. The lookup key passed is the column Tag set in
    ''' gf_IntializeForm.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef iClickRow As Integer, ByRef cboEntity As DrateTix.FMerge_LookUp)

        Dim sSQL As String
        Dim sMainQuerry As String
        Dim sReturnField As String

        Try
            sMainQuerry = ""

            ' iClickRow is not read; the lookups use CurrentRow for the parent keys.
            Select Case iClickColumn
                Case 0
                    sSQL = "SELECT Fin_OtherCategoryCode, OtherCategoryCode As [Code], Description FROM Trx_OtherCategory WITH (NOLOCK) "
                    sMainQuerry = "WHERE GroupCode = '" & GroupId & "'" & _
                   "ORDER BY OtherCategoryCode"

                    sReturnField = "Description"

                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, clsConnection.strConnection, sSQL, sMainQuerry, sReturnField, "", "ValsaNo", "Trx_OtherCategory", True)

                ' Sub categories are filtered by the main category key in cell 0's Tag, so the
                ' main must be chosen first for the right list to appear.
                Case 1
                    sSQL = "SELECT Fin_OtherSubCategoryCode, OtherSubCategoryCode AS [Code], Description FROM Trx_OtherSubCategory WITH (NOLOCK) "
                    sMainQuerry = "WHERE GroupCode = '" & GroupId & "' AND " & _
                                  "      Fin_OtherCategoryCode = '" & clsExtended.IsDBNumberNothing(dgDetailEntry.CurrentRow.Cells(0).Tag) & "' " & _
                                  "ORDER BY OtherSubCategoryCode"

                    sReturnField = "Description"

                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, clsConnection.strConnection, sSQL, sMainQuerry, sReturnField, "", "ValsaNo", "Trx_OtherSubCategory", True)
                ' Descriptions are filtered by both the main key in cell 0 and the sub key in cell
                ' 1 of the current row.
                Case 2
                    sSQL = "SELECT Fin_OtherDescriptionCode, OtherDescriptionCode AS [Code], Trx_OtherDescription.Description FROM Trx_OtherDescription WITH (NOLOCK) " & _
                           "INNER JOIN Trx_OtherSubCategory WITH (NOLOCK) ON Trx_OtherDescription.Fin_OtherSubCategoryCode = Trx_OtherSubCategory.Fin_OtherSubCategoryCode " & _
                           "INNER JOIN Trx_OtherCategory WITH (NOLOCK) ON Trx_OtherCategory.Fin_OtherCategoryCode=Trx_OtherSubCategory.Fin_OtherCategoryCode"
                    sMainQuerry = "WHERE Trx_OtherDescription.GroupCode='" & GroupId & "' AND " & _
                                  "      Trx_OtherCategory.Fin_OtherCategoryCode = '" & clsExtended.IsDBNumberNothing(dgDetailEntry.CurrentRow.Cells(0).Tag) & "' AND " & _
                                   "      Trx_OtherSubCategory.Fin_OtherSubCategoryCode = '" & clsExtended.IsDBNumberNothing(dgDetailEntry.CurrentRow.Cells(1).Tag) & "'"

                    sReturnField = "Description"

                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, clsConnection.strConnection, sSQL, sMainQuerry, sReturnField, "", "ValsaNo", "Trx_OCIDescription", True)
                ' Columns 3, 5, 6, 7 and 8 get the same number box settings.
                Case 3
                    dgDetailEntry.AddNumberBox(True, 2, 0)
                Case 4
                    ' Local amount column 4 alone gets (False, 13, 0).
                    dgDetailEntry.AddNumberBox(False, 13, 0)
                Case 5
                    dgDetailEntry.AddNumberBox(True, 2, 0)
                Case 6
                    dgDetailEntry.AddNumberBox(True, 2, 0)
                Case 7
                    dgDetailEntry.AddNumberBox(True, 2, 0)
                Case 8
                    dgDetailEntry.AddNumberBox(True, 2, 0)
                ' Case Else covers NCI column 9 and button column 10.
                Case Else
                    dgDetailEntry.AddNumberBox(True, 0, 0)
            End Select

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' A True argument checks save permission and False checks delete permission, both for the
    ''' "OCITrans" form and the user's group.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("OCITrans", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("OCITrans", clsData.UserGroupId)
            End If

        Catch ex As Exception
            ' Unlike the other handlers, this one is called with False; the method then returns
            ' False, so the action is refused.
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

#End Region

End Class
