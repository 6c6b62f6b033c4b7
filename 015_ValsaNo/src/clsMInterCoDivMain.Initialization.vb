' Sets up the lookup controls and rate boxes of the intercompany dividend screen. Each lookup is
' handed the parts of a query: a connection string, a select statement, a WHERE clause scoped to
' GroupId, an ORDER BY and the name of the column it returns. The year and period lookups get a
' default selection from CurrentYear, CurrentQuarter or CurrentPeriod. The rate methods fill
' currency code, description and rate boxes through gf_RetrieveCurrency, and clear them when the
' entity, period or dividend payment inputs are blank. gf_InitializeCFTranx and
' gf_InitializeDivRate read values from lookups that must already have a selection, so they run
' after the header, sub-category, entity, period and account lookups are chosen.
Imports FMergeBusiness
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports DrateTix
Imports DrateTix.clsExtend
Imports System.Windows.Forms

Partial Public Class clsMInterCoDivMain
    Inherits clsData
#Region "Class Level Variable"
#End Region
#Region "Subroutines & Functions"
#Region "Query Initialization"

    ''' <summary>
    ''' Points the year lookup at the M_Year rows of the current group, sorted by StartDate so years
    ''' appear in calendar order. FiscalYear is the returned column, and
    ''' gf_initializeDivPaymentYrPeriod matches CurrentYear against that same column.
    ''' </summary>
    Private Function gf_IntializeYr(ByRef cboYear As FMerge_LookUp) As Boolean
        Try
            With cboYear
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Year_Code, FiscalYear, StartDate FROM M_Year WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' "
                .OrderBy = "ORDER BY StartDate"
                .ReturnValue = "FiscalYear"
            End With
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Prepares the dividend payment year and period pair and their label. The period lookup's
    ''' granularity comes from pgDivPayCashFlowTransactionYearType, so its default selection must
    ''' use the current value of the same granularity.
    ''' </summary>
    Private Function gf_initializeDivPaymentYrPeriod(ByRef cboDivPaymentYear As FMerge_LookUp, ByRef cboDivPaymentPeriod As FMerge_LookUp, ByRef lblDivPaymentPeriod As Label) As Boolean
        Try

            ' The year lookup is configured before ReturnID is asked to select CurrentYear by its
            ' FiscalYear column.
            gf_IntializeYr(cboDivPaymentYear)
            cboDivPaymentYear.ReturnID(CurrentYear, "FiscalYear")
            ' The period lookup is configured from CurrentYear and the year type before the
            ' ReturnID calls below, which rely on that setup.
            gf_retrieveCashFlowLookUpPeriodSetYr(cboDivPaymentPeriod, CurrentYear, pgDivPayCashFlowTransactionYearType)
            ' The label follows the type, so "Quarter" gives "Dividend Payment Quarter".
            lblDivPaymentPeriod.Text = "Dividend Payment " & pgDivPayCashFlowTransactionYearType
            With cboDivPaymentPeriod
                ' "Year" selects CurrentYear, "Quarter" selects CurrentQuarter, and any other type
                ' value falls through to CurrentPeriod.
                If pgDivPayCashFlowTransactionYearType = "Year" Then
                    ' Matching on .ReturnValue uses whichever column the period lookup was set to
                    ' return, instead of a fixed column name.
                    .ReturnID(CurrentYear, .ReturnValue)
                ElseIf pgDivPayCashFlowTransactionYearType = "Quarter" Then
                    .ReturnID(CurrentQuarter, .ReturnValue)
                Else
                    .ReturnID(CurrentPeriod, .ReturnValue)
                End If
            End With
        Catch ex As Exception

        End Try
    End Function


#End Region
    ''' <summary>
    ''' Configures nine account lookups over the same ListCOA query; they differ only in which
    ''' COA_LevelOne_Code values of the current group they offer. Every one sorts by COA_Code and
    ''' returns the Level4 text aliased as Description.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboAccDiv As FMerge_LookUp, ByRef cboAccDivIncome As FMerge_LookUp, ByRef cboAccNCI As FMerge_LookUp, ByRef cboAccAmtOwing As FMerge_LookUp, ByRef cboAccOtherPayable As FMerge_LookUp, ByRef cboAccAmtOwingBy As FMerge_LookUp, ByRef cboCFExtraDivPayAccOne As FMerge_LookUp, ByRef cboCFExtraDivPayAccTwo As FMerge_LookUp, ByRef cboCFExtraDivRecAccOne As FMerge_LookUp) As Boolean

        Dim strQuerry As String
        Dim strWhereCluase As String
        Dim strWhereCluase2 As String
        Dim strWhereCluase3 As String

        Try
            strQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description FROM ListCOA WITH (NOLOCK) "
            ' A range with one code cut out: '70' and '96' qualify, while '95' and '59' do not.
            ' Only cboAccDivIncome uses it.
            strWhereCluase3 = "WHERE GroupCode = '" & GroupId & "' AND COA_LevelOne_Code BETWEEN '60' AND '96' AND COA_LevelOne_Code <> '95'"
            ' Shared by the six amount owing, payable and extra cash-flow account lookups below,
            ' so they all offer the same accounts.
            strWhereCluase2 = "WHERE GroupCode = '" & GroupId & "' AND COA_LevelOne_Code BETWEEN '10' AND '40'"
            ' Level one code '59' alone, used only by the non-controlling interest lookup.
            strWhereCluase = "WHERE GroupCode = '" & GroupId & "' AND COA_LevelOne_Code = '59'"

            'Dividend Income
            With cboAccDiv
                .ConnectionString = strConnection
                .SetQuerry = strQuerry
                ' The dividend account lookup uses its own inline filter on level one code '51'
                ' instead of one of the shared clauses.
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' AND COA_LevelOne_Code = '51'"
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

            'Interco Entity
            With cboAccDivIncome
                .ConnectionString = strConnection
                .SetQuerry = strQuerry
                .WhereClause = strWhereCluase3
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

            'Non Controlling Interest
            With cboAccNCI
                .ConnectionString = strConnection
                .SetQuerry = strQuerry
                .WhereClause = strWhereCluase
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

            ' Amount owing, other payable and owed-by lookups share the '10' to '40' range.
            With cboAccAmtOwing
                .ConnectionString = strConnection
                .SetQuerry = strQuerry
                .WhereClause = strWhereCluase2
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

            With cboAccOtherPayable
                .ConnectionString = strConnection
                .SetQuerry = strQuerry
                .WhereClause = strWhereCluase2
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

            With cboAccAmtOwingBy
                .ConnectionString = strConnection
                .SetQuerry = strQuerry
                .WhereClause = strWhereCluase2
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

            'Div Payment
            With cboCFExtraDivPayAccOne
                ' The three extra cash-flow dividend account lookups reuse the same '10' to '40'
                ' range as the balances above.
                .ConnectionString = strConnection
                .SetQuerry = strQuerry
                .WhereClause = strWhereCluase2
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

            With cboCFExtraDivPayAccTwo
                .ConnectionString = strConnection
                .SetQuerry = strQuerry
                .WhereClause = strWhereCluase2
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

            With cboCFExtraDivRecAccOne
                .ConnectionString = strConnection
                .SetQuerry = strQuerry
                .WhereClause = strWhereCluase2
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With


        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Gives the three sub-category lookups identical setup by calling the single-lookup overload
    ''' once per control.
    ''' </summary>
    Public Function gf_InitializeSubCat(ByRef cboCFExtraDivPayIntEntSubCat As FMerge_LookUp, ByRef cboCFExtraDivPayNCISubCat As FMerge_LookUp, ByRef cboCFExtraDivRecIntEntSubCat As FMerge_LookUp) As Boolean
        Try

            gf_InitializeSubCat(cboCFExtraDivPayIntEntSubCat)
            gf_InitializeSubCat(cboCFExtraDivPayNCISubCat)
            gf_InitializeSubCat(cboCFExtraDivRecIntEntSubCat)
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Lists the current group's sub-categories flagged ShowOnCashFlow = 1, sorted by
    ''' SubCategoryCode. The Fin_SubCategoryCode value of the selection is what gf_InitializeCFTranx
    ''' later filters transactions on.
    ''' </summary>
    Private Function gf_InitializeSubCat(ByRef cboSubCat As FMerge_LookUp) As Boolean
        Try
            With cboSubCat
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_SubCategoryCode, SubCategoryCode, Description FROM M_CashFlow_SubCategory A WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' AND ShowOnCashFlow = 1"
                .OrderBy = "ORDER BY SubCategoryCode"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Finds the cash-flow sub-category linked to the account selected in cboAccount. The subquery
    ''' maps the account's Fin_COA_Code to a Fin_SubCategoryCode through M_COA_LevelFour, and the
    ''' outer query keeps only sub-categories shown on the cash flow. The result is "" when nothing
    ''' matches or anything throws.
    ''' </summary>
    Public Function gf_RetrieveSubCatCode(ByRef cboAccount As FMerge_LookUp) As String
        Dim strSubCatCode As String
        Dim strSQL As String
        Dim strAccountCode As String
        Dim ds As DataSet
        Try
            strSubCatCode = ""
            strSQL = ""
            strAccountCode = ""
            ds = New DataSet

            ' Single quotes are doubled so the code stays inside its SQL string literal, e.g. O'B
            ' becomes O''B.
            strAccountCode = Replace(cboAccount.Text("Fin_COA_Code"), "'", "''")

            strSQL = "SELECT Fin_SubCategoryCode, SubCategoryCode, Description FROM M_CashFlow_SubCategory A WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & GroupId & "' AND ShowOnCashFlow = 1 AND " & _
                     "      Fin_SubCategoryCode IN (SELECT Fin_SubCategoryCode FROM M_COA_LevelFour WITH (NOLOCK) " & _
                     "                              WHERE GroupCode = '" & GroupId & "' AND " & _
                     "                                    Fin_COA_Code = '" & strAccountCode & "')"

            ds = gf_ExecuteDataset(strSQL)
            With ds
                ' Both the table check and the row check must pass, otherwise strSubCatCode keeps
                ' its initial "".
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row is read; the query has no ORDER BY, so when
                            ' several sub-categories match, which one comes first is up to the
                            ' server.
                            strSubCatCode = .Rows(0)("Fin_SubCategoryCode")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Any failure, such as a query error or a value that cannot convert to String, yields
            ' an empty code.
            strSubCatCode = ""
        End Try
        Return strSubCatCode
    End Function
    ''' <summary>
    ''' Gives the three cash-flow header lookups identical setup through the single-lookup overload.
    ''' </summary>
    Public Function gf_InitializeCFHeader(ByRef cboCFExtraDivPayIntEntHeader As FMerge_LookUp, ByRef cboCFExtraDivPayNCIHeader As FMerge_LookUp, ByRef cboCFExtraDivRecIntEntHeader As FMerge_LookUp) As Boolean
        Try

            gf_InitializeCFHeader(cboCFExtraDivPayIntEntHeader)
            gf_InitializeCFHeader(cboCFExtraDivPayNCIHeader)
            gf_InitializeCFHeader(cboCFExtraDivRecIntEntHeader)
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Lists M_CashFlow_Header rows other than Fin_HeaderCode 2, with no group filter, sorted by
    ''' HeaderCode and returning Description.
    ''' </summary>
    Private Function gf_InitializeCFHeader(ByRef cboHeader As FMerge_LookUp) As Boolean
        Try
            With cboHeader
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_HeaderCode, HeaderCode AS Code, Description FROM M_CashFlow_Header WITH (NOLOCK)"
                .WhereClause = "WHERE Fin_HeaderCode <> 2"
                .OrderBy = "ORDER BY HeaderCode"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Rebuilds the transaction lookup from the header and sub-category currently selected, so it
    ''' has to run again whenever either selection changes.
    ''' </summary>
    Public Function gf_InitializeCFTranx(ByRef cboHeader As FMerge_LookUp, ByRef cboSubCat As FMerge_LookUp, ByRef cboCFTranx As FMerge_LookUp) As Boolean
        Dim strFin_HeadCode As String
        Dim strFin_SubCatCode As String
        Try

            ' Both codes are quote-escaped because they are embedded directly in the WHERE clause.
            strFin_HeadCode = Replace(cboHeader.Text("Fin_HeaderCode"), "'", "''")
            strFin_SubCatCode = Replace(cboSubCat.Text("Fin_SubCategoryCode"), "'", "''")

            With cboCFTranx
                .ConnectionString = strConnection
                ' The inner join keeps only transaction headers that have at least one detail row.
                .SetQuerry = "SELECT A.Fin_TransactionHeaderCode, TransactionHeaderCode AS Code, Description FROM M_CashFlow_TransactionHeader A WITH (NOLOCK) INNER JOIN " & _
                             "     M_CashFlow_TransactionHeaderDetail B WITH (NOLOCK) ON " & _
                             "     A.Fin_TransactionHeaderCode = B.Fin_TransactionHeaderCode"
                ' Keeps the group's transactions under the chosen header and sub-category whose
                ' Show value is 'True'.
                .WhereClause = "WHERE GroupCode='" & GroupId & _
                               "' AND Fin_HeaderCode='" & strFin_HeadCode & _
                               "' AND " & _
                               "      Show='True' AND Fin_SubCategoryCode = '" & strFin_SubCatCode & "'"
                .OrderBy = "ORDER BY TransactionHeaderCode"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Fills the dividend rate boxes for the selected entity and period, optionally replacing the
    ''' closing rate with a trial balance rate for the dividend account. It then mirrors code,
    ''' description and rate into the investing entity and NCI boxes.
    ''' </summary>
    Public Function gf_InitializeDivRate(ByRef cboEntity As FMerge_LookUp, ByRef txtCurRate As FMerge_NumberBox, ByRef txtCurCode As FMerge_TextBox, ByRef txtCurDesc As FMerge_TextBox, ByRef cboPeriod As FMerge_LookUp, ByRef cboAccDiv As FMerge_LookUp, ByRef txtInvEntCurRate As FMerge_NumberBox, ByRef txtInvEntCurCode As FMerge_TextBox, ByRef txtInvEntCurDesc As FMerge_TextBox, ByRef txtNCICurRate As FMerge_NumberBox, ByRef txtNCICurCode As FMerge_TextBox, ByRef txtNCICurDesc As FMerge_TextBox) As Boolean
        Dim strSQL As String
        Dim ds As DataSet
        Try
            ' The closing rate is loaded first; the trial balance lookup below may replace it.
            gf_RetrieveCurrency(cboEntity, txtCurRate, txtCurCode, txtCurDesc, cboPeriod, "Closing")

            ' The replacement is only tried when a dividend account is chosen, because the query
            ' filters on its Fin_COA_Code.
            If cboAccDiv.Text.Trim <> "" Then
                ds = New DataSet
                ' Looks for a forex rate recorded in the trial balance for this entity, period and
                ' account. ISNULL(Forex_Rate,0) <> 0 drops null and zero rates, so neither can
                ' replace the closing rate.
                strSQL = "SELECT Forex_Rate FROM Trx_TrialBalance_ForexMain A WITH (NOLOCK) INNER JOIN Trx_TrialBalance_Forex_Details B WITH (NOLOCK) ON " & _
                         "     A.Fin_TrialBalance_ForexCode = B.Fin_TrialBalance_ForexCode WHERE A.GroupCode = '" & GroupId & "' AND " & _
                         "      EntityCode = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' AND " & _
                         "      Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "' AND " & _
                         "      Fin_COA_Code = '" & Replace(cboAccDiv.Text("Fin_COA_Code"), "'", "''") & "' AND ISNULL(Forex_Rate,0) <> 0"

                ds = gf_ExecuteDataset(strSQL)
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' The rate is written with 13 decimals, e.g. 1.25 becomes
                                ' "1.2500000000000", and then reformatted to the box's own
                                ' DecimalPoint.
                                txtCurRate.Text = IsDBNumberNull(.Rows(0)("Forex_Rate")).ToString("N13")
                                gf_NumBoxFormatNumber(txtCurRate, txtCurRate.DecimalPoint, True)
                            End If
                        End With
                    End If
                End With
            End If

            ' Copying comes after the replacement step, so the investing entity and NCI boxes get
            ' the trial balance rate when one was found and the closing rate otherwise.
            txtInvEntCurCode.Text = txtCurCode.Text
            txtInvEntCurDesc.Text = txtCurDesc.Text
            txtInvEntCurRate.Text = txtCurRate.Text
            txtNCICurCode.Text = txtCurCode.Text
            txtNCICurDesc.Text = txtCurDesc.Text
            txtNCICurRate.Text = txtCurRate.Text

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Fills or clears average-rate boxes in two independent blocks: the paying side for cboEntity
    ''' (investing entity and NCI) and the receiving side for cboInvestingCo. A checked ExRate box
    ''' keeps its rate, which is then neither fetched nor reset to "0".
    ''' </summary>
    Public Function gf_InitializeDivPayRate(ByRef chkDivPayment As CheckBox, ByRef cboEntity As FMerge_LookUp, ByRef cboDivPaymentPeriod As FMerge_LookUp, ByRef chkCFExtraDivPayInvEntExRate As CheckBox, ByRef txtCFExtraDivPayInvEntExRate As FMerge_NumberBox, ByRef txtCFExtraDivPayInvEntCurCode As FMerge_TextBox, ByRef txtCFExtraDivPayInvEntCurDesc As FMerge_TextBox, ByRef chkCFExtraDivPayNCIExRate As CheckBox, ByRef txtCFExtraDivPayNCIExRate As FMerge_NumberBox, ByRef txtCFExtraDivPayNCICurCode As FMerge_TextBox, ByRef txtCFExtraDivPayNCICurDesc As FMerge_TextBox, ByRef cboInvestingCo As FMerge_LookUp, ByRef chkCFExtraDivRecInvEntExRate As CheckBox, ByRef txtCFExtraDivRecInvEntExRate As FMerge_NumberBox, ByRef txtCFExtraDivRecInvEntCurCode As FMerge_TextBox, ByRef txtCFExtraDivRecInvEntCurDesc As FMerge_TextBox) As Boolean
        Try
            ' The paying-side rates are fetched only when dividend payment is ticked and both an
            ' entity and a period are chosen. Each of the three failing cases runs the same
            ' clearing steps.
            If chkDivPayment.Checked = True Then
                If cboEntity.Text.Trim <> "" Then
                    If cboDivPaymentPeriod.Text.Trim <> "" Then
                        ' When this box is checked, the code and description are also left as they
                        ' were. The clearing branches empty them regardless of the box.
                        If chkCFExtraDivPayInvEntExRate.Checked = False Then
                            gf_RetrieveCurrency(cboEntity, txtCFExtraDivPayInvEntExRate, txtCFExtraDivPayInvEntCurCode, txtCFExtraDivPayInvEntCurDesc, cboDivPaymentPeriod, "Average")
                        End If
                        If chkCFExtraDivPayNCIExRate.Checked = False Then
                            gf_RetrieveCurrency(cboEntity, txtCFExtraDivPayNCIExRate, txtCFExtraDivPayNCICurCode, txtCFExtraDivPayNCICurDesc, cboDivPaymentPeriod, "Average")
                        End If
                    Else
                        ' With no period chosen, code and description are emptied and the rate
                        ' drops to "0" only for unchecked boxes.
                        txtCFExtraDivPayInvEntCurCode.Text = ""
                        txtCFExtraDivPayInvEntCurDesc.Text = ""
                        If chkCFExtraDivPayInvEntExRate.Checked = False Then
                            txtCFExtraDivPayInvEntExRate.Text = "0"
                        End If

                        txtCFExtraDivPayNCICurCode.Text = ""
                        txtCFExtraDivPayNCICurDesc.Text = ""
                        If chkCFExtraDivPayNCIExRate.Checked = False Then
                            txtCFExtraDivPayNCIExRate.Text = "0"
                        End If
                    End If
                Else
                    ' No entity chosen: the same clearing as a blank period.
                    txtCFExtraDivPayInvEntCurCode.Text = ""
                    txtCFExtraDivPayInvEntCurDesc.Text = ""
                    If chkCFExtraDivPayInvEntExRate.Checked = False Then
                        txtCFExtraDivPayInvEntExRate.Text = "0"
                    End If

                    txtCFExtraDivPayNCICurCode.Text = ""
                    txtCFExtraDivPayNCICurDesc.Text = ""
                    If chkCFExtraDivPayNCIExRate.Checked = False Then
                        txtCFExtraDivPayNCIExRate.Text = "0"
                    End If
                End If
            Else
                ' Dividend payment unticked: the same clearing, so stale rates from an earlier
                ' selection do not remain.
                txtCFExtraDivPayInvEntCurCode.Text = ""
                txtCFExtraDivPayInvEntCurDesc.Text = ""
                If chkCFExtraDivPayInvEntExRate.Checked = False Then
                    txtCFExtraDivPayInvEntExRate.Text = "0"
                End If

                txtCFExtraDivPayNCICurCode.Text = ""
                txtCFExtraDivPayNCICurDesc.Text = ""
                If chkCFExtraDivPayNCIExRate.Checked = False Then
                    txtCFExtraDivPayNCIExRate.Text = "0"
                End If
            End If

            ' The receiving side mirrors the paying side but uses cboInvestingCo with the same
            ' payment period and "Average" rate, and fills a single rate.
            If chkDivPayment.Checked = True Then
                If cboInvestingCo.Text.Trim <> "" Then
                    If cboDivPaymentPeriod.Text.Trim <> "" Then
                        If chkCFExtraDivRecInvEntExRate.Checked = False Then
                            gf_RetrieveCurrency(cboInvestingCo, txtCFExtraDivRecInvEntExRate, txtCFExtraDivRecInvEntCurCode, txtCFExtraDivRecInvEntCurDesc, cboDivPaymentPeriod, "Average")
                        End If
                    Else
                        ' No period chosen: code and description are emptied, and the rate is
                        ' reset only if its box is unchecked.
                        txtCFExtraDivRecInvEntCurCode.Text = ""
                        txtCFExtraDivRecInvEntCurDesc.Text = ""
                        If chkCFExtraDivRecInvEntExRate.Checked = False Then
                            txtCFExtraDivRecInvEntExRate.Text = "0"
                        End If
                    End If
                Else
                    txtCFExtraDivRecInvEntCurCode.Text = ""
                    txtCFExtraDivRecInvEntCurDesc.Text = ""
                    If chkCFExtraDivRecInvEntExRate.Checked = False Then
                        txtCFExtraDivRecInvEntExRate.Text = "0"
                    End If
                End If
            Else
                ' Dividend payment unticked: the receiving-side boxes are cleared the same way.
                txtCFExtraDivRecInvEntCurCode.Text = ""
                txtCFExtraDivRecInvEntCurDesc.Text = ""
                If chkCFExtraDivRecInvEntExRate.Checked = False Then
                    txtCFExtraDivRecInvEntExRate.Text = "0"
                End If
            End If
        Catch ex As Exception

        End Try
    End Function


#End Region

End Class
