' Imports budget trial-balance amounts per country for one summary budget: it lists the budget's
' account, builds an editable country grid, checks the grid's totals and saves per-country
' variances. RetrieveCountry loads the distinct countries into the grid and adds the amount
' columns. gf_Validate and SaveSummaryRecord then read cells by the column names RetrieveCountry
' assigns, so those names must stay in step across all three. Saving runs in one database
' transaction: a header call with status "Import", the helper's gf_SpecialCaseSave, then one
' "ImportSeg" call per grid row. The private helper instance is shared by the retrieve and save
' paths.
Imports DrateTix.FMerge_DataGridViewEntry
Imports System.Data.SqlClient

Public Class clsTrxCOAImportBudgetTBCountryCustomer
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Shared helper: RetrieveCountry gets its returned DataSet from its Segmentretrieve with
    ''' segment "CUST", and SaveSummaryRecord calls its gf_SpecialCaseSave inside the open
    ''' transaction.
    ''' </summary>
    Private pclsTrxCOAImportBudgetTBIndustries As New clsTrxCOAImportBudgetTBIndustries
    ''' <summary>
    ''' Every Catch in this class, and the debit mismatch check in gf_Validate, reports through this
    ''' handler.
    ''' </summary>
    Public gclsError As New FMergeBusiness.clsError

    ''' <summary>
    ''' These parameterless overrides have no body, so the Boolean ones return False and the DataSet
    ''' one returns Nothing; the overloads below take the parameters they need.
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
    ''' Result starts True and is cleared by an empty code or description, a totals mismatch, or any
    ''' exception. Example: grid debits 700 and credits 200 give a net of 500; with sDebit "900" and
    ''' sCredit "400" the expected net is also 500, so the check passes.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sCode As String, ByRef sDesc As String, ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef sDebit As String, ByRef sCredit As String, ByRef sFDebit As String, ByRef sFCredit As String) As Boolean
        Try
            gf_Validate = True
            Dim TotDebit As Decimal
            Dim TotCredit As Decimal
            Dim TotForexDebit As Decimal
            Dim TotForexCredit As Decimal
            ' Both checks give False, so ElseIf only stops a second assignment with the same
            ' result; neither shows a message.
            If sCode = "" Then
                gf_Validate = False
            ElseIf sDesc = "" Then
                gf_Validate = False
            End If

            With dgvDetails
                ' Cell values are added through late binding, so every row's Debit, Credit, Forex
                ' Debit and Forex Credit cell must hold something convertible to Decimal or the
                ' Catch returns False.
                For i = 0 To .Rows.Count - 1
                    TotDebit = TotDebit + .Rows(i).Cells("Debit").Value
                    TotCredit = TotCredit + .Rows(i).Cells("Credit").Value
                    TotForexDebit = TotForexDebit + .Rows(i).Cells("Forex Debit").Value
                    TotForexCredit = TotForexCredit + .Rows(i).Cells("Forex Credit").Value
                Next
            End With

            ' sDebit and sCredit are strings converted to Decimal. A non-numeric value throws and
            ' goes to the handler.
            If ((TotDebit - TotCredit) <> CDec(sDebit) - CDec(sCredit)) Then
                ' The message key "InvalidDebitAmount" is shown only when the net grid balance
                ' differs from the net expected balance; the earlier code and description result
                ' is kept otherwise.
                gclsError.gf_ErrorHandler("InvalidDebitAmount", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                gf_Validate = False
            Else
                gf_Validate = gf_Validate
            End If
        Catch ex As Exception
            ' Any exception, including a failed conversion of a cell or string, makes validation
            ' fail and is reported with False as the second handler argument.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function


    ''' <summary>
    ''' Dispatches on sType. Only "Main" and "Country" produce a dataset; for any other value the
    ''' function returns Nothing. Several ByRef arguments are accepted but only the ones forwarded
    ''' below are used.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sImportCode As String, ByRef sType As String, ByRef sFinBudgetPlanCode As String, ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef sDebit As String, ByRef sCredit As String, ByRef FinCOACode As String, ByRef FinPeriodCode As String, Optional ByRef subEntityCode As String = "", Optional ByRef sRate As Double = 0, Optional ByRef TBType As String = "", Optional ByRef sForexDebit As Double = 0, Optional ByRef sForexCredit As Double = 0) As DataSet
        Try
            Select Case sType
                Case "Main"
                    gf_RetrieveRecord = RetrieveMain(sImportCode)
                Case "Country"
                    gf_RetrieveRecord = RetrieveCountry(sImportCode, subEntityCode, sFinBudgetPlanCode, dgvDetails, FinCOACode, FinPeriodCode, sRate, TBType)
                Case "Balance"


            End Select
        Catch ex As Exception
            ' Reported with True as the second argument, unlike gf_Validate; the function then
            ' returns Nothing.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns the level-four account code and description linked to the given summary budget code,
    ''' or Nothing after reporting an error.
    ''' </summary>
    Private Function RetrieveMain(ByRef sImportCode As String) As DataSet
        Try
            Dim strSql As String
            ' Single quotes in the code are doubled so the value stays inside the SQL string
            ' literal. The NOLOCK hints read without waiting on locks held by other writers.
            strSql = "SELECT M_COA_LevelFour.COA_Code, M_COA_LevelFour.Description " & _
                    "FROM Trx_COA_Summary_Budget WITH (NOLOCK) INNER JOIN M_COA_LevelFour WITH (NOLOCK) " & _
                    "ON Trx_COA_Summary_Budget.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " & _
                    "WHERE Trx_COA_Summary_Budget.Fin_COA_Summary_Budget_Code = '" & Replace(sImportCode, "'", "''") & "' "



            Return FMergeBusiness.clsConnection.gf_ExecuteDataset(strSql)
        Catch ex As Exception
            RetrieveMain = Nothing
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    
    ''' <summary>
    ''' Rebuilds the grid: binds the distinct countries of the summary budget, adds nine numeric
    ''' columns, zeroes the amounts and fills the exchange rate. The DataSet it returns comes from
    ''' the helper, not from the country query.
    ''' </summary>
    Private Function RetrieveCountry(ByRef sImportCode As String, ByRef sEntityCode As String, ByRef sFinBudgetPlanCode As String, ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef FinCOACode As String, ByRef FinPeriodCode As String, ByRef sRate As Double, Optional ByRef TBType As String = "") As DataSet
        Try
            Dim dsCountry As DataSet
            Dim strsql As String
            Dim dgvColCredit As FMerge_NumberBox
            Dim dgvColDebit As FMerge_NumberBox
            Dim dgvForexDebit As FMerge_NumberBox
            Dim dgvForexCredit As FMerge_NumberBox
            Dim dgvForexRate As FMerge_NumberBox
            Dim dgvVCredit As FMerge_NumberBox
            Dim dgvVDebit As FMerge_NumberBox
            Dim dgvVForexDebit As FMerge_NumberBox
            Dim dgvVForexCredit As FMerge_NumberBox


            ' Clearing first means each load starts with only the bound country columns plus the
            ' ones added below, even when the grid was filled before.
            dgvDetails.Columns.Clear()

            ' DISTINCT gives one grid row per country even if the location table holds several
            ' rows for it; the aliases Fin_CountryCode and Description become the bound column
            ' names used below.
            dsCountry = FMergeBusiness.clsConnection.gf_ExecuteDataset("SELECT DISTINCT Trx_COA_Summary_Budget_Country_Location.Fin_CountryCode, " & _
                                                                        "M_Country.Description " & _
                                                                        "FROM Trx_COA_Summary_Budget_Country_Location WITH (NOLOCK) " & _
                                                                        "Inner Join M_Country WITH (NOLOCK) " & _
                                                                        "On Trx_COA_Summary_Budget_Country_Location.Fin_CountryCode = M_Country.Fin_CountryCode " & _
                                                                        "Where Trx_COA_Summary_Budget_Country_Location.Fin_COA_Summary_Budget_Code='" & Replace(sImportCode, "'", "''") & "'")


            dgvDetails.DataSource = dsCountry.Tables(0)
            dgvDetails.Refresh()


            ' Cells are looked up by each column's Name, not by its variable, so the column named
            ' "VDebit" (headed Previous TB Debit) is the one SaveSummaryRecord subtracts from
            ' Debit.
            With dgvDetails
                dgvColCredit = New FMerge_NumberBox
                dgvColDebit = New FMerge_NumberBox
                dgvForexRate = New FMerge_NumberBox
                dgvForexDebit = New FMerge_NumberBox
                dgvForexCredit = New FMerge_NumberBox
                dgvVDebit = New FMerge_NumberBox
                dgvVCredit = New FMerge_NumberBox
                dgvVForexCredit = New FMerge_NumberBox
                dgvVForexDebit = New FMerge_NumberBox


                With dgvColCredit
                    .HeaderText = "Current TB Credit"
                    .Name = "Credit"
                    .ReadOnly = False
                End With

                With dgvColDebit
                    .HeaderText = "Current TB Debit"
                    .Name = "Debit"
                    .ReadOnly = False
                End With

                With dgvForexRate
                    .HeaderText = "Exchange Rate"
                    .Name = "Forex Rate"
                    .ReadOnly = True
                End With

                With dgvForexDebit
                    .HeaderText = "Debit"
                    .Name = "Forex Debit"
                    .ReadOnly = False

                End With

                With dgvForexCredit
                    .HeaderText = "Credit"
                    .Name = "Forex Credit"
                    .ReadOnly = False
                End With

                With dgvVDebit
                    .HeaderText = "Previous TB Credit"
                    .Name = "VCredit"
                    .ReadOnly = True
                End With

                With dgvVCredit
                    .HeaderText = "Previous TB Debit"
                    .Name = "VDebit"
                    .ReadOnly = True
                End With

                With dgvVForexDebit
                    .HeaderText = "VForex Debit"
                    .Name = "VForexDebit"
                    .ReadOnly = True
                End With

                With dgvVForexCredit
                    .HeaderText = "VForex Credit"
                    .Name = "VForexCredit"
                    .ReadOnly = True
                End With

                ' Add order sets display order after the bound columns: previous debit and credit,
                ' current debit and credit, rate, forex debit and credit, then the two hidden
                ' VForex columns.
                .Columns.Add(dgvVCredit)
                .Columns.Add(dgvVDebit)
                .Columns.Add(dgvColDebit)
                .Columns.Add(dgvColCredit)
                .Columns.Add(dgvForexRate)
                .Columns.Add(dgvForexDebit)
                .Columns.Add(dgvForexCredit)
                .Columns.Add(dgvVForexDebit)
                .Columns.Add(dgvVForexCredit)

            End With
            ' The grid is made editable as a whole; the columns marked ReadOnly above stay
            ' read-only.
            dgvDetails.ReadOnly = False

            ' Hidden but still needed: SaveSummaryRecord reads Fin_CountryCode from each row as
            ' the @Fin_CountryCode value.
            dgvDetails.Columns("Fin_CountryCode").Visible = False
            dgvDetails.Columns("Description").ReadOnly = True
            dgvDetails.Columns("Description").HeaderText = "Country"
            dgvDetails.Columns("VForexDebit").Visible = False
            dgvDetails.Columns("VForexCredit").Visible = False
            Dim c As Integer


            ' Every row starts with zero amounts, so SaveSummaryRecord's variances equal the
            ' entered values unless the previous-value cells are changed later.
            With dgvDetails
                For c = 0 To .Rows.Count - 1
                    dgvDetails.Rows(c).Cells("Debit").Value = 0
                    dgvDetails.Rows(c).Cells("Credit").Value = 0
                    ' Every row gets the same rate: sRate formatted with
                    ' FinmergeExRateDecimalFormat, then passed through gf_NumBoxFormatNumber.
                    dgvDetails.Rows(c).Cells("Forex Rate").Value = clsExtend.gf_NumBoxFormatNumber(Format(sRate, FinmergeExRateDecimalFormat))
                    dgvDetails.Rows(c).Cells("Forex Debit").Value = 0
                    dgvDetails.Rows(c).Cells("Forex Credit").Value = 0
                    dgvDetails.Rows(c).Cells("VDebit").Value = 0
                    dgvDetails.Rows(c).Cells("VCredit").Value = 0
                    dgvDetails.Rows(c).Cells("VForexDebit").Value = 0
                    dgvDetails.Rows(c).Cells("VForexCredit").Value = 0
                Next
            End With

            ' "CUST" is passed as the segment argument; the country table stays bound to the grid
            ' while this result goes back through gf_RetrieveRecord.
            Return pclsTrxCOAImportBudgetTBIndustries.Segmentretrieve(sImportCode, sEntityCode, FinCOACode, sFinBudgetPlanCode, FinPeriodCode, "CUST", TBType)

        Catch ex As Exception
            RetrieveCountry = Nothing
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Thin wrapper; SaveSummaryRecord handles its own errors, so this Catch only sees exceptions
    ''' thrown outside it.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sImportCode As String, ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Try


            gf_SaveRecord = SaveSummaryRecord(sImportCode, dgvDetails)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns True after commit, or False after rollback and an error message.
    ''' </summary>
    Private Function SaveSummaryRecord(ByRef sImportCode As String, ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim dsSummary As New DataSet
            Dim parCOACode As SqlParameter
            Dim parEntity As SqlParameter
            Dim parDebit As SqlParameter
            Dim parCredit As SqlParameter
            Dim parImportDebit As SqlParameter
            Dim parImportCredit As SqlParameter
            Dim parForexRate As SqlParameter
            Dim parForexDebit As SqlParameter
            Dim parForexCredit As SqlParameter
            Dim parForexImportRate As SqlParameter
            Dim parForexImportDebit As SqlParameter
            Dim parForexImportCredit As SqlParameter
            Dim parStatus As SqlParameter


            Dim strProcName As String
            Dim decVarianceDebit As Decimal
            Dim decVarianceCredit As Decimal
            Dim Forex_Variance_ImportDebit As Double
            Dim Forex_variance_ImportCredit As Double
            Dim sGroupCode As String = ""
            Dim sSubGroupCode As String = ""
            Dim sEntityCode As String = ""
            Dim sPeriodCode As String = ""
            Dim sFinCOACode As String = ""
            Dim sFinBudgetPlanCode As String = ""
            Dim sSummaryBudgetCode As String = ""

            sSummaryBudgetCode = ""
            sGroupCode = ""
            sSubGroupCode = ""
            sEntityCode = ""
            sPeriodCode = ""
            sFinCOACode = ""
            sFinBudgetPlanCode = ""

            ' Opened before the lookup queries; any exception up to the commit reaches the Catch,
            ' which rolls back the header and all per-row calls together.
            FMergeBusiness.clsConnection.gf_BeginTrans()


            ' Reads the grouping keys of the imported summary budget; if no row matches, all keys
            ' stay empty strings.
            Dim sSQLstring As String = "SELECT GroupCode, SubGroupCode, EntityCode, Fin_COA_Code," & _
                                "Fin_Period_Code,       Fin_BudgetPlan_Code" & _
                                "  FROM Trx_COA_Summary_Budget WITH (NOLOCK) WHERE Fin_COA_Summary_Budget_Code='" & Replace(sImportCode, "'", "''") & "'"

            Dim dsTemp As DataSet

            dsTemp = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLstring)

            With dsTemp.Tables(0)
                If .Rows.Count > 0 Then
                    sGroupCode = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(0)("GroupCode"))
                    sSubGroupCode = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(0)("SubGroupCode"))
                    sEntityCode = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(0)("EntityCode"))
                    sPeriodCode = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(0)("Fin_Period_Code"))
                    sFinCOACode = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(0)("Fin_COA_Code"))
                    sFinBudgetPlanCode = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(0)("Fin_BudgetPlan_Code"))
                End If
            End With
            dsTemp.Dispose()

            ' Finds a summary budget with the same group, subgroup, entity, period, account and
            ' plan; ISNULL lets a NULL subgroup or entity column be compared as 0. The first
            ' matching row's code is used for every procedure call below.
            sSQLstring = "SELECT Fin_COA_Summary_Budget_Code" & _
                                " FROM Trx_COA_Summary_Budget WITH (NOLOCK) WHERE GroupCode='" & Replace(sGroupCode, "'", "''") & _
                                "' AND ISNULL(SubGroupCode,0)=ISNULL('" & Replace(sSubGroupCode, "'", "''") & _
                                "',0) AND ISNULL(EntityCode,0)=ISNULL('" & Replace(sEntityCode, "'", "''") & _
                                "', 0) AND Fin_Period_Code='" & Replace(sPeriodCode, "'", "''") & _
                                "' AND Fin_COA_Code='" & Replace(sFinCOACode, "'", "''") & _
                                "' AND Fin_BudgetPlan_Code='" & Replace(sFinBudgetPlanCode, "'", "''") & "' "


            dsTemp = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLstring)

            With dsTemp.Tables(0)
                If .Rows.Count > 0 Then
                    sSummaryBudgetCode = CStr(.Rows(0)("Fin_COA_Summary_Budget_Code"))
                End If
            End With


            strProcName = "Finproc_Trx_COA_Summary_Budget_CountryLocationUpdate"
            ' Holds the code from the second query as a string, or an empty string when nothing
            ' matched.
            parCOACode = New SqlParameter("@Fin_COA_Summary_Budget_Code", Data.SqlDbType.Int)
            parCOACode.Value = sSummaryBudgetCode

            ' Only the per-row calls pass this parameter, so the header call runs without a
            ' country.
            parEntity = New SqlParameter("@Fin_CountryCode", Data.SqlDbType.Int)

            parDebit = New SqlParameter("@Debit", SqlDbType.Float)
            parDebit.Value = 0

            parCredit = New SqlParameter("@Credit", SqlDbType.Float)
            parCredit.Value = 0

            parImportDebit = New SqlParameter("@ImportDebit", Data.SqlDbType.Float)
            parImportDebit.Value = 0

            parImportCredit = New SqlParameter("@ImportCredit", Data.SqlDbType.Float)
            parImportCredit.Value = 0

            parForexImportRate = New SqlParameter("@Forex_ImportRate", Data.SqlDbType.Float)

            parForexImportDebit = New SqlParameter("@Forex_ImportDebit", Data.SqlDbType.Float)
            parForexImportDebit.Value = 0

            parForexImportCredit = New SqlParameter("@Forex_ImportCredit", Data.SqlDbType.Float)
            parForexImportCredit.Value = 0

            parForexRate = New SqlParameter("@Forex_Rate", Data.SqlDbType.Float)

            parForexDebit = New SqlParameter("@Forex_Debit", Data.SqlDbType.Float)

            parForexCredit = New SqlParameter("@Forex_Credit", Data.SqlDbType.Float)

            parStatus = New SqlParameter("@Status", Data.SqlDbType.NVarChar, 10)
            parStatus.Value = "Import"


            ' Header call: status "Import" with all debit, credit and forex import amounts at
            ' zero, for the summary code found above.
            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProcName, _
                                        parCOACode, parDebit, parCredit, parForexRate, parImportDebit, _
                                      parImportCredit, parForexImportRate, parForexImportDebit, parForexImportCredit, _
                                      parForexDebit, parForexCredit, parStatus)

            ' The same parameter objects are reused for every call below, so each row's
            ' assignments replace the previous row's values before its call.
            parStatus.Value = "ImportSeg"

            ' Runs inside the same transaction before the country rows. Whatever values the two
            ' forex variance variables hold afterwards are added only to the first row's forex
            ' amounts, because they are reset after each row.
            pclsTrxCOAImportBudgetTBIndustries.gf_SpecialCaseSave(sImportCode, dgvDetails, Forex_Variance_ImportDebit, Forex_variance_ImportCredit)

            With dgvDetails
                For c = 0 To .Rows.Count - 1
                    ' Debit variance is current minus previous debit: positive goes to
                    ' @ImportDebit, and zero or negative goes, sign flipped, to @ImportCredit.
                    ' Example: Debit 500 and VDebit 300 give ImportDebit 200, ImportCredit 0.
                    decVarianceDebit = CDbl(dgvDetails.Rows(c).Cells("Debit").Value) - CDbl(dgvDetails.Rows(c).Cells("VDebit").Value)
                    If decVarianceDebit > 0 Then
                        parImportDebit.Value = decVarianceDebit
                        parImportCredit.Value = 0

                    Else
                        parImportDebit.Value = 0
                        parImportCredit.Value = decVarianceDebit * -1

                    End If

                    ' Credit variance goes the other way and is added on: positive adds to
                    ' @ImportCredit, negative adds its absolute value to @ImportDebit. Continuing
                    ' the example, Credit 100 and VCredit 150 give -50, so ImportDebit becomes
                    ' 250.
                    decVarianceCredit = CDbl(.Rows(c).Cells("Credit").Value) - CDbl(.Rows(c).Cells("VCredit").Value)
                    If decVarianceCredit > 0 Then
                        parImportDebit.Value = parImportDebit.Value + 0
                        parImportCredit.Value = parImportCredit.Value + decVarianceCredit

                    Else
                        parImportDebit.Value = parImportDebit.Value + decVarianceCredit * -1
                        parImportCredit.Value = parImportCredit.Value + 0

                    End If

                    parForexImportRate.Value = .Rows(c).Cells("Forex Rate").Value
                    ' Forex amounts are the import amounts times the row rate, plus the variance
                    ' carried from gf_SpecialCaseSave, rounded to whole units with halves away
                    ' from zero. Example: 250 at rate 1.5 gives 375; 2.5 would round to 3.
                    parForexImportDebit.Value = Math.Round((parImportDebit.Value * parForexImportRate.Value) + Forex_Variance_ImportDebit, 0, MidpointRounding.AwayFromZero)
                    parForexImportCredit.Value = Math.Round((parImportCredit.Value * parForexImportRate.Value) + Forex_variance_ImportCredit, 0, MidpointRounding.AwayFromZero)

                    parEntity.Value = .Rows(c).Cells("Fin_CountryCode").Value
                    parForexImportRate.Value = .Rows(c).Cells("Forex Rate").Value

                    FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProcName, _
                                        parCOACode, parDebit, parCredit, parForexRate, parImportDebit, _
                                      parImportCredit, parForexImportRate, parForexImportDebit, parForexImportCredit, _
                                      parForexDebit, parForexCredit, parStatus, parEntity)

                    ' Clearing after the first call keeps the carried variance from being added to
                    ' any later row.
                    Forex_Variance_ImportDebit = 0
                    Forex_variance_ImportCredit = 0
                Next
            End With

            ' Committed only after the header, the helper save and every row have succeeded.
            FMergeBusiness.clsConnection.gf_CommitTrans()

            Return True
        Catch ex As Exception

            FMergeBusiness.clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False

        End Try
    End Function


End Class
