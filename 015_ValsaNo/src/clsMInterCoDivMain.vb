' Sets up the inter-company dividend screen. It fills a summary grid with the group's dividend
' records for the current fiscal year, builds empty journal-entry and cash-flow transfer grids,
' and gives each lookup combo the SQL it loads from. The large gf_IntializeForm overload drives
' the work: it calls the narrower overloads and gf_initializeDGVTrf, then reads M_GroupProfile to
' set pgDivPayCashFlowTransactionYearType before gf_initializeDivPaymentYrPeriod runs. Every query
' is scoped by GroupId. The lookup setups send exceptions to gclsError, while the two grid
' builders discard them.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports DrateTix
Imports system.windows.forms

Partial Public Class clsMInterCoDivMain
    Inherits clsData
    ''' <summary>
    ''' Copied from CashFlowTransactionYearType at the start of the main setup. It decides the
    ''' declaration period label and whether CurrentYear, CurrentQuarter or CurrentPeriod is
    ''' preselected.
    ''' </summary>
    Public pgCashFlowTransactionYearType As String
    ''' <summary>
    ''' Set from the group profile's CashFlow_Year and CashFlow_Quater flags. It stays Nothing when
    ''' the profile query returns no table or no row.
    ''' </summary>
    Public pgDivPayCashFlowTransactionYearType As String
    Dim pclsCommonUseCode As New clsCommonUseCode

    ''' <summary>
    ''' The base-class overrides have empty bodies, so the Boolean ones return False. The screen's
    ''' work is done by the overloads further down.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
    End Function

    ''' <summary>
    ''' Returns Nothing. The summary data is loaded by the main gf_IntializeForm overload instead.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
    End Function

    Public Overrides Function gf_Validate() As Boolean
    End Function

    ''' <summary>
    ''' Initialse all object control attached with different event and property setting.
    ''' </summary>
    ''' <param name="dgvSummary"></param>
    ''' <param name="dgvJournalEntry"></param>
    ''' <param name="dgvJournalEntry"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef dgvJournalEntry As FMerge_DataGridViewEntry,
                              ByRef dgvCFTrfEntity As FMerge_DataGridViewEntry, ByRef dgvCFTrfGroup As FMerge_DataGridViewEntry,
                              ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp,
                              ByRef cboDeclareYear As FMerge_LookUp, ByRef cboDeclarePeriod As FMerge_LookUp,
                              ByRef lblDeclarePeriod As Windows.Forms.Label, ByRef cboAggregate As FMerge_LookUp,
                              ByRef cboDivPaymentYear As FMerge_LookUp, ByRef cboDivPaymentPeriod As FMerge_LookUp,
                              ByRef lblDivPaymentPeriod As Windows.Forms.Label,
                              ByRef cboDivPayRecInvCo As FMerge_LookUp,
                              ByRef cboPayingParty As FMerge_LookUp, ByRef cboReceivingParty As FMerge_LookUp) As Boolean

        ' Any exception from the queries or control setup goes to gclsError.gf_ErrorHandler. The
        ' steps after the failing one are then skipped.
        Try

            Dim strSql As String
            Dim dsTemp As DataSet
            Dim strFiscalYr As String

            ' Copied first because both the declaration label and the period preselection below
            ' read this field.
            pgCashFlowTransactionYearType = CashFlowTransactionYearType

            dsTemp = New DataSet


            strFiscalYr = CurrentYear
            ' Doubles any single quote so the year can sit safely inside the quoted SQL literals
            ' used twice in the WHERE clause.
            strFiscalYr = strFiscalYr.Replace("'", "''")

            ' M_Entity_Main is joined twice, once for the entity and once for the investing
            ' company. The declare period is joined to its year. Payment period and year are LEFT
            ' JOINs with ISNULL, so unpaid records still appear with blank payment columns. The
            ' WHERE keeps records declared in or before the current year. Paid ones (IsDivPay = 1)
            ' are kept only if the payment year is not earlier than the current year. For example,
            ' a record declared two years ago and paid last year is dropped, but one declared two
            ' years ago with IsDivPay = 0 is shown.
            strSql = "SELECT Fin_InterCoDiv_Code, A.Code, A.Description, B.Description AS EntityDesc, C.Description AS InvestingCoDesc, " & _
                        "       D.Description AS SubGroupCodeDesc, F.FiscalYear AS DeclareYear, E.FiscalPeriod AS DeclarePeriod, " & _
                        "       ISNULL(H.FiscalYear,'') AS DivPayYear, ISNULL(G.FiscalPeriod,'') AS DivPayPeriod " & _
                        "FROM M_InterCoDiv_Main A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                        "     A.EntityCode = B.Fin_Entity_Main_Code " & _
                        "     INNER JOIN M_Entity_Main C WITH (NOLOCK) ON A.InvestingCo = C.Fin_Entity_Main_Code " & _
                        "     INNER JOIN M_Entity_Details D WITH (NOLOCK) ON A.SubGroupCode = D.Fin_Entity_Main_Code " & _
                        "     INNER JOIN M_Period E WITH (NOLOCK) ON Fin_DeclarePeriod_Code = E.Fin_Period_Code " & _
                        "     INNER JOIN M_Year F WITH (NOLOCK) ON E.Fin_Year_Code = F.Fin_Year_Code " & _
                        "     LEFT JOIN M_Period G WITH (NOLOCK) ON ISNULL(Fin_DivPayPeriod_Code,0) = G.Fin_Period_Code " & _
                        "     LEFT JOIN M_Year H WITH (NOLOCK) ON G.Fin_Year_Code = H.Fin_Year_Code " & _
                        "WHERE A.GroupCode = '" & GroupId & "' AND " & _
                        "      (('" & strFiscalYr & "' >= F.FiscalYear AND IsDivPay = 1 AND H.FiscalYear >= '" & strFiscalYr & "') OR " & _
                        "       ('" & strFiscalYr & "' >= F.FiscalYear AND IsDivPay = 0)) " & _
                        "ORDER BY A.Code"

            ' The first table of the result is bound directly. Later column lookups by name depend
            ' on the aliases in the SELECT above.
            dsTemp = clsConnection.gf_ExecuteDataset(strSql)

            With dgvSummary.dgvData
                .DataSource = dsTemp.Tables(0)
                .Refresh()

                ' The key column and group description stay in the bound table for code to read,
                ' but are hidden from the user.
                .Columns("Fin_InterCoDiv_Code").Visible = False
                .Columns("SubGroupCodeDesc").Visible = False

                .Columns("EntityDesc").HeaderText = "Entity/Subsi"
                .Columns("InvestingCoDesc").HeaderText = "Investing Company"
                .Columns("SubGroupCodeDesc").HeaderText = "Group"
                .Columns("DeclareYear").HeaderText = "Declare Yr"
                .Columns("DeclarePeriod").HeaderText = "Declare Prd"
                .Columns("DivPayYear").HeaderText = "Div Pay Yr"
                .Columns("DivPayPeriod").HeaderText = "Div Pay Prd"

                .Columns("Code").Width = 90
                .Columns("Description").Width = 180
                .Columns("EntityDesc").Width = 180
                .Columns("InvestingCoDesc").Width = 180
                .Columns("DeclareYear").Width = 90
                .Columns("DeclarePeriod").Width = 90
                .Columns("DivPayYear").Width = 90
                .Columns("DivPayPeriod").Width = 90
            End With

            ' The journal and transfer grids are rebuilt empty here. Their columns are cleared and
            ' re-inserted on every call.
            Call gf_IntializeForm(dgvJournalEntry)
            Call gf_initializeDGVTrf(dgvCFTrfEntity, dgvCFTrfGroup)
            ' A FMerge_LookUp argument resolves to the private single-lookup overload at the end
            ' of the class, not to the grid overload.
            Call gf_IntializeForm(cboEntity)
            Call gf_IntializeForm(cboInvestingCo)

            ' Lists only entities flagged IsGroup within the current group. The Description column
            ' is the value the combo returns.
            With cboGroup
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK) " & _
                             " INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                .WhereClause = "WHERE Group_Code = '" & CStr(GroupId) & "' AND IsGroup='True' "
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"

            End With

            Call gf_IntializeYr(cboDeclareYear)
            ' The period lookup is loaded for CurrentYear, the same year passed to the year combo
            ' here, so the two start out consistent.
            cboDeclareYear.ReturnID(CurrentYear, "FiscalYear")
            gf_retrieveCashFlowLookUpPeriodSetYr(cboDeclarePeriod, CurrentYear, "")

            ' Produces labels such as "Declaration Quarter" from the year-type setting.
            lblDeclarePeriod.Text = "Declaration " & pgCashFlowTransactionYearType

            With cboDeclarePeriod
                ' Exact string matches: "Year" selects CurrentYear and "Quarter" selects
                ' CurrentQuarter. Any other value, including Nothing, falls through to
                ' CurrentPeriod.
                If pgCashFlowTransactionYearType = "Year" Then
                    .ReturnID(CurrentYear, .ReturnValue)
                Else
                    If pgCashFlowTransactionYearType = "Quarter" Then
                        .ReturnID(CurrentQuarter, .ReturnValue)
                    Else

                        .ReturnID(CurrentPeriod, .ReturnValue)
                    End If
                End If
            End With


            ' Set up through the same private lookup overload as the entity combos, so it lists
            ' the group's entities from transaction history.
            Call gf_IntializeForm(cboAggregate)

            'For IsDivPay
            Dim dtGroupProfile As DataTable

            strSql = ""
            ' Reads the whole group profile row. Only the cash-flow flags are used below.
            strSql = "SELECT * FROM M_GroupProfile WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "'"
            dsTemp = clsConnection.gf_ExecuteDataset(strSql)

            With dsTemp
                ' Without a table or a row, pgDivPayCashFlowTransactionYearType keeps its earlier
                ' value.
                If .Tables.Count > 0 Then
                    'Enable Cash Flow By Year 
                    dtGroupProfile = .Tables(0)
                    If dtGroupProfile.Rows.Count > 0 Then
                        ' The Year flag takes priority over the quarter flag, and Period is used
                        ' when neither is True. Under Option Strict Off a DBNull flag throws here,
                        ' and control jumps to the handler before the payment combos are set up.
                        If dtGroupProfile.Rows(0)("CashFlow_Year") = True Then
                            pgDivPayCashFlowTransactionYearType = "Year"

                        ElseIf dtGroupProfile.Rows(0)("CashFlow_Quater") = True Then
                            pgDivPayCashFlowTransactionYearType = "Quarter"

                        Else
                            pgDivPayCashFlowTransactionYearType = "Period"
                        End If

                    End If
                    ' Only the local reference is dropped. The DataSet still holds the table until
                    ' dsTemp is reassigned.
                    dtGroupProfile = Nothing


                End If
            End With

            ' Runs after the profile read, so pgDivPayCashFlowTransactionYearType already holds
            ' the group's setting by this point.
            gf_initializeDivPaymentYrPeriod(cboDivPaymentYear, cboDivPaymentPeriod, lblDivPaymentPeriod)

            ' The payment-side parties use the same entity query as the entity and
            ' investing-company combos.
            Call gf_IntializeForm(cboDivPayRecInvCo)
            Call gf_IntializeForm(cboPayingParty)
            Call gf_IntializeForm(cboReceivingParty)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Initialse all object control attached with different event and property setting.
    ''' </summary>
    ''' <param name="cboPercentageOfShareholding"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overloads Function gf_IntializeForm(ByRef cboPercentageOfShareholding As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp) As Boolean

        ' The query text is fixed at call time from the entity currently shown in cboEntity. It
        ' has to be rebuilt whenever that entity changes.
        Try


            With cboPercentageOfShareholding
                .ConnectionString = clsConnection.strConnection
                ' The CTE returns up to three rows for the selected entity: immediate,
                ' intermediate and ultimate holding. A positive holding h becomes (1 - h/100) *
                ' 100, so a decimal holding of 60 gives 40. A null or zero holding gives 0, and a
                ' negative one is passed through unchanged. Quotes in the entity code are doubled
                ' before it is embedded.
                .SetQuerry = "WITH Share(Fin_Entity_Main_Code, Percentage) AS " & _
                    "    (     " & _
                    "    SELECT Fin_Entity_Main_Code, CASE WHEN ISNULL(ImmediateHolding, 0) > 0 THEN   " & _
                    "               (1 - (ISNULL(ImmediateHolding, 0) / 100)) * 100   " & _
                    "           ELSE ISNULL(ImmediateHolding, 0) END     " & _
                    "     FROM M_Entity_Main WITH (NOLOCK)    " & _
                    "    WHERE Group_Code = '" & GroupId & "' AND   " & _
                    "          Fin_Entity_Main_Code = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "'     " & _
                    "    UNION ALL     " & _
                    "    SELECT Fin_Entity_Main_Code, CASE WHEN ISNULL(IntermediateHolding, 0) > 0 THEN  " & _
                    "              (1-(ISNULL(IntermediateHolding, 0) / 100)) * 100   " & _
                    "           ELSE ISNULL(IntermediateHolding, 0) END     " & _
                    "    FROM M_Entity_Main WITH (NOLOCK)    " & _
                    "    WHERE Group_Code = '" & GroupId & "' AND   " & _
                    "          Fin_Entity_Main_Code = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "'     " & _
                    "    UNION ALL     " & _
                    "    SELECT Fin_Entity_Main_Code, CASE WHEN ISNULL(UltimateHolding, 0) > 0 THEN   " & _
                    "                (1-(ISNULL(UltimateHolding, 0) / 100)) * 100   " & _
                    "            ELSE ISNULL(UltimateHolding, 0) END     " & _
                    "    FROM M_Entity_Main WITH (NOLOCK)    " & _
                    "    WHERE Group_Code = '" & GroupId & "' AND   " & _
                    "          Fin_Entity_Main_Code = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "'     " & _
                    ") SELECT Fin_Entity_Main_Code, Percentage FROM Share" & _
                    ""


                ' Left empty because the CTE already carries the group and entity filters. Adding
                ' clauses here would attach them after the final SELECT.
                .WhereClause = ""
                .OrderBy = ""
                ' The combo returns the computed Percentage rather than the entity code.
                .ReturnValue = "Percentage"
                .AllowTextValidating = False


            End With

        Catch ex As Exception
            ' Errors are reported to the user, and the combo keeps whatever query it had before.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Initialse all object control attached with different event and property setting.
    ''' </summary>
    ''' <param name="dgvJournalEntry"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overloads Function gf_IntializeForm(ByRef dgvJournalEntry As FMerge_DataGridViewEntry) As Boolean

        ' Any exception in this grid setup is discarded silently, unlike the lookup setups that
        ' report through gclsError.
        Try


            With dgvJournalEntry
                ' Rows are cleared before columns, and every column is re-inserted at a fixed
                ' index. Code that addresses columns by position relies on this order.
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New FMerge_DataGridViewEntry.FMerge_TextBox)

                .Columns(0).HeaderText = "Code"
                .Columns(0).Name = "Code"
                ' Both the code and description columns carry the same Fin_COA_Code tag.
                .Columns(0).Tag = "Fin_COA_Code"
                ' Width is header length times a factor. "Code" gives 4 * 20 = 80, "Description"
                ' gives 11 * 40 = 440, "Debit" gives 5 * 40 = 200, and "Credit" gives 6 * 25 =
                ' 150.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 20
                .Columns(0).ReadOnly = True

                .Columns.Insert(1, New FMerge_DataGridViewEntry.FMerge_TextBox)

                .Columns(1).HeaderText = "Description"
                .Columns(1).Name = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 40
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)

                .Columns(2).HeaderText = "Forex Debit"
                .Columns(2).Name = "Forex_Debit"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 10
                .Columns(2).ReadOnly = True
                ' The forex debit and credit columns exist for data but are hidden, so only local
                ' Debit and Credit show.
                .Columns(2).Visible = False

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)

                .Columns(3).HeaderText = "Forex Credit"
                .Columns(3).Name = "Forex_Credit"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 10
                .Columns(3).ReadOnly = True
                .Columns(3).Visible = False

                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)

                .Columns(4).HeaderText = "Debit"
                .Columns(4).Name = "Debit"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 40
                .Columns(4).ReadOnly = True

                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)

                .Columns(5).HeaderText = "Credit"
                .Columns(5).Name = "Credit"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 25
                .Columns(5).ReadOnly = True

                ' Hiding the row headers leaves the width to the six data columns.
                .RowHeadersVisible = False

            End With

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Initialse all object control attached with different event and property setting.
    ''' </summary>
    ''' <param name="dgvCFTrfEntity"></param>
    ''' <param name="dgvCFTrfGroup"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function gf_initializeDGVTrf(ByRef dgvCFTrfEntity As FMerge_DataGridViewEntry, ByRef dgvCFTrfGroup As FMerge_DataGridViewEntry) As Boolean

        ' Both grids get the same account and Amount column names, so code can read either grid by
        ' name. Only the entity grid has the rate and local-amount columns. Exceptions are
        ' discarded.
        Try
            With dgvCFTrfEntity
                .Rows.Clear()
                .Columns.Clear()

                ' The four account columns are lookup columns tagged Fin_COA_Code. The code and
                ' description pairs are kept separate for debit and credit.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Dr Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Name = "DrAccCode"
                .Columns(0).ReadOnly = True

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Dr Account Desc"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Name = "DrAccDesc"
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Cr Account Code"
                .Columns(2).Tag = "Fin_COA_Code"
                .Columns(2).Name = "CrAccCode"
                .Columns(2).ReadOnly = True

                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Cr Account Desc"
                .Columns(3).Tag = "Fin_COA_Code"
                .Columns(3).Name = "CrAccDesc"
                .Columns(3).ReadOnly = True

                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Amount"
                .Columns(4).Name = "Amount"
                .Columns(4).ReadOnly = True

                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Exchange Rate"
                .Columns(5).Name = "Rate"
                .Columns(5).ReadOnly = True

                ' The ManualRate checkbox is hidden and read-only. It carries a flag alongside
                ' Rate without being editable.
                .Columns.Insert(6, New DataGridViewCheckBoxColumn)
                .Columns(6).HeaderText = "Manual Rate"
                .Columns(6).Name = "ManualRate"
                .Columns(6).Visible = False
                .Columns(6).ReadOnly = True

                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(7).HeaderText = "Local Amount"
                .Columns(7).Name = "LocalAmount"
                .Columns(7).ReadOnly = True

                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(8).HeaderText = "Equity Rate"
                .Columns(8).Name = "EquityRate"
                .Columns(8).ReadOnly = True

                ' Hidden in the same way as ManualRate, as a flag paired with EquityRate.
                .Columns.Insert(9, New DataGridViewCheckBoxColumn)
                .Columns(9).HeaderText = "Manual Equity Rate"
                .Columns(9).Name = "ManualEquityRate"
                .Columns(9).Visible = False
                .Columns(9).ReadOnly = True

                'Setting Initial Column Width
                .Columns(0).Width = 90
                ' Widths are set only for visible columns. The hidden checkbox columns 6 and 9
                ' keep their defaults.
                .Columns(1).Width = 150
                .Columns(2).Width = 90
                .Columns(3).Width = 150
                .Columns(4).Width = 100
                .Columns(5).Width = 90
                .Columns(7).Width = 90
                .Columns(8).Width = 70

                ' Turning off the new-row placeholder means the grid holds only rows added by
                ' code.
                .AllowUserToAddRows = False

            End With

            ' The group grid repeats the first five columns of the entity grid, with the same
            ' names and tags but no rate columns.
            With dgvCFTrfGroup
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Dr Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Name = "DrAccCode"
                .Columns(0).ReadOnly = True

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Dr Account Desc"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Name = "DrAccDesc"
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Cr Account Code"
                .Columns(2).Tag = "Fin_COA_Code"
                .Columns(2).Name = "CrAccCode"
                .Columns(2).ReadOnly = True

                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Cr Account Desc"
                .Columns(3).Tag = "Fin_COA_Code"
                .Columns(3).Name = "CrAccDesc"
                .Columns(3).ReadOnly = True

                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Amount"
                .Columns(4).Name = "Amount"
                .Columns(4).ReadOnly = True
                'Setting Initial Column Width
                .Columns(0).Width = 90
                .Columns(1).Width = 150
                .Columns(2).Width = 90
                .Columns(3).Width = 150
                .Columns(4).Width = 100

                ' As in the entity grid, no blank entry row is offered.
                .AllowUserToAddRows = False

            End With

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Shared by the entity, investing company, aggregate and party combos, which all list the same
    ''' entities.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp) As Boolean

        Try


            With cboEntity
                .ConnectionString = clsConnection.strConnection
                ' Starts from Trx_Entity_History, so only entities with history rows appear.
                ' SubGroup_Code is returned as an empty string when null.
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code, M_Entity_Main.Description, " & _
                "       ISNULL(M_Entity_Main.SubGroup_Code,'') AS SubGroup_Code " & _
                "FROM Trx_Entity_History WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' The GROUP BY collapses the many history rows of one entity into a single entry.
                ' It also names SubGroup_Code, so each distinct code, description and sub-group
                ' combination appears once.
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' GROUP BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"

            End With

        Catch ex As Exception
            ' Errors are reported through gclsError, and the caller's remaining setup steps still
            ' run.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

End Class
