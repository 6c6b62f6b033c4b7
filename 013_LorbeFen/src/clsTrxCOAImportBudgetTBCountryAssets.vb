' Loads, checks and saves the per-country asset lines of a budget trial-balance import.
' gf_RetrieveRecord with "Country" binds the countries tied to an import code to the grid and adds
' current, previous and forex columns, all seeded with zeros. It then returns whatever the
' industries helper's Segmentretrieve gives for segment "ASS". gf_Validate reads the grid columns
' that retrieval created, so retrieval has to run first. gf_SaveRecord runs inside one
' transaction: it finds the matching summary record, makes one "Import" procedure call with zero
' amounts, lets the helper's gf_SpecialCaseSave run, and then makes one "ImportSeg" call per grid
' row.
Option Strict Off
Option Explicit On
Public Class clsTrxCOAImportBudgetTBCountryAssets
    Inherits FMergeBusiness.clsData
    ''' <summary>
    ''' Shared helper: RetrieveCountry delegates its return value to it, and SaveSummaryRecord calls
    ''' its special-case save inside the open transaction.
    ''' </summary>
    Dim pclsTrxCOAImportBudgetTBIndustries As New LorbeFen.clsTrxCOAImportBudgetTBIndustries


    ''' <summary>
    ''' Reports every caught exception and the debit mismatch message for this class's methods.
    ''' </summary>
    Public gclsError As New FMergeBusiness.clsError
    ''' <summary>
    ''' The parameterless overrides below have empty bodies, so they return the type default: False
    ''' for the Boolean ones and Nothing for the DataSet one.
    ''' </summary>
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
    ''' <summary>
    ''' Returns False when the code or description is empty, but still goes on to the totals check,
    ''' and only the totals check shows a message. It compares net debit (debit minus credit) rather
    ''' than each side, e.g. grid debits 100 and 50 against credit 30 give 120, which passes against
    ''' header debit "200" and credit "80".
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sCode As String, ByRef sDesc As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef sDebit As String, ByRef sCredit As String, ByRef sFDebit As String, ByRef sFCredit As String) As Boolean
        Dim TotalCredit As Decimal
        Dim TotalDebit As Decimal
        Dim TotalFCredit As Decimal
        Dim TotalFDebit As Decimal
        Try

            gf_Validate = True

            If sCode = "" Then
                gf_Validate = False
            ElseIf sDesc = "" Then
                gf_Validate = False
            End If
            With dgvDetails
                For x As Integer = 0 To .Rows.Count - 1

                    ' CDbl on a blank or non-numeric cell throws, which lands in the Catch and
                    ' returns False through the error handler.
                    TotalDebit = TotalDebit + CDbl(.Rows(x).Cells("Debit").Value)
                    TotalCredit = TotalCredit + CDbl(.Rows(x).Cells("Credit").Value)
                    TotalFDebit = TotalFDebit + CDbl(.Rows(x).Cells("Forex Debit").Value)
                    TotalFCredit = TotalFCredit + CDbl(.Rows(x).Cells("Forex Credit").Value)

                Next
            End With

            ' CDec on an empty sDebit or sCredit also throws into the Catch, so an empty header
            ' amount fails validation instead of counting as zero.
            If (TotalDebit - TotalCredit) <> CDec(sDebit) - CDec(sCredit) Then
                gclsError.gf_ErrorHandler("InvalidDebitAmount", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                gf_Validate = False
                Exit Function
            End If
            gf_Validate = gf_Validate
        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function
    ''' <summary>
    ''' Chooses the query by sType. "Main" and "Country" return data, and any other value returns
    ''' Nothing because no branch assigns the result.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sImportCode As String, ByRef sType As String, ByRef sFinBudgetPlanCode As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef sDebit As String, ByRef sCredit As String, ByRef FinCOACode As String, ByRef FinPeriodCode As String, Optional ByRef subEntityCode As String = "", Optional ByRef sRate As Double = 0, Optional ByRef TBType As String = "", Optional ByRef sForexDebit As Double = 0, Optional ByRef sForexCredit As Double = 0) As DataSet

        Try

            Select Case sType

                Case "Main"
                    gf_RetrieveRecord = RetrieveMain(sImportCode)

                Case "Country"
                    gf_RetrieveRecord = RetrieveCountry(sImportCode, dgvDetails, sFinBudgetPlanCode, subEntityCode, FinCOACode, FinPeriodCode, sRate, TBType)

                Case "Balance"
            End Select


        Catch ex As Exception
            ' The exception is reported and the function returns Nothing.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Gets the level-four account code and description of the summary budget record whose code is
    ''' sImportCode. Single quotes are doubled before the code is inlined into the SQL text.
    ''' </summary>
    Private Function RetrieveMain(ByRef sImportCode As String) As DataSet
        Try

            Dim sSQLCmd As String
            sSQLCmd = "SELECT M_COA_LevelFour.COA_Code, M_COA_LevelFour.Description FROM " & _
                      "Trx_COA_Summary_Budget WITH (NOLOCK) INNER JOIN M_COA_LevelFour WITH (NOLOCK) ON Trx_COA_Summary_Budget.Fin_COA_Code = " & _
                       "M_COA_LevelFour.Fin_COA_Code" & _
            " WHERE Trx_COA_Summary_Budget.Fin_COA_Summary_Budget_Code = '" & Replace(sImportCode, "'", "''") & "' "
            RetrieveMain = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLCmd)

        Catch ex As Exception
            RetrieveMain = Nothing
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Reshapes dgvDetails as a side effect: it binds the distinct country list, appends the entry
    ''' columns and seeds every row. The DataSet it returns comes from Segmentretrieve, not from the
    ''' country query.
    ''' </summary>
    Private Function RetrieveCountry(ByRef sImportCode As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef sFinBudgetPlanCode As String, ByRef SubEntityCode As String, ByRef FinCOACode As String, ByRef FinPeriodCode As String, ByRef sRate As Double, Optional ByRef TBType As String = "") As DataSet
        Try
            Dim dsDetails As DataSet
            Dim sSQLCmd As String
            sSQLCmd = "SELECT DISTINCT Trx_COA_Summary_Budget_Country_Assets.Fin_CountryCode, M_Country.Description FROM " & _
                  "Trx_COA_Summary_Budget_Country_Assets WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) On Trx_COA_Summary_Budget_Country_Assets.Fin_CountryCode = " & _
                   "M_Country.Fin_CountryCode Where Trx_COA_Summary_Budget_Country_Assets.Fin_COA_Summary_Budget_Code='" & Replace(sImportCode, "'", "''") & "'"

            dsDetails = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLCmd)

            With dgvDetails
                ' Binding comes before the extra columns are added and before the column lookups
                ' below, because Fin_CountryCode and Description only exist once the table is
                ' bound.
                .DataSource = dsDetails.Tables(0)
                .Refresh()

                ' Each column's Name is the key that gf_Validate and SaveSummaryRecord read cells
                ' by, so renaming one breaks those lookups at run time, while HeaderText only
                ' changes the caption.
                Dim Credit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                Dim Debit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox

                Dim ForexDebit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                Dim ForexCredit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                Dim ForexRate As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                Dim VCredit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                Dim VDebit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                Dim VForexCredit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                Dim VForexDebit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                With Credit
                    .HeaderText = "Current TB Credit"
                    .Name = "Credit"
                    .ReadOnly = False

                End With
                With Debit
                    .HeaderText = "Current TB Debit"
                    .Name = "Debit"
                    .ReadOnly = False

                End With

                With ForexRate
                    .HeaderText = "Exchange Rate"
                    .Name = "Forex Rate"
                    .ReadOnly = True
                End With
                With ForexDebit
                    .HeaderText = "Debit"
                    .Name = "Forex Debit"
                    .ReadOnly = False
                End With
                With ForexCredit
                    .HeaderText = "Credit"
                    .Name = "Forex Credit"
                    .ReadOnly = False
                End With

                With VCredit
                    .HeaderText = "Previous TB Credit"
                    .Name = "VCredit"
                    .ReadOnly = True
                End With
                With VDebit
                    .HeaderText = "Previous TB Debit"
                    .Name = "VDebit"
                    .ReadOnly = True
                End With

                With VForexDebit
                    .HeaderText = "VForex Debit"
                    .Name = "VForexDebit"
                    .ReadOnly = True
                End With

                With VForexCredit
                    .HeaderText = "VForex Credit"
                    .Name = "VForexCredit"
                    .ReadOnly = True
                End With
                ' The order of these Add calls sets the display order after the bound columns:
                ' previous TB, current TB, rate, forex, then the two previous-forex columns that
                ' are hidden below.
                .Columns.Add(VDebit)
                .Columns.Add(VCredit)
                .Columns.Add(Debit)
                .Columns.Add(Credit)
                .Columns.Add(ForexRate)
                .Columns.Add(ForexDebit)
                .Columns.Add(ForexCredit)
                .Columns.Add(VForexDebit)
                .Columns.Add(VForexCredit)
            End With

            ' Making the grid editable lets the per-column ReadOnly flags decide which cells can
            ' be edited; Description is then locked so only the amount columns stay editable.
            dgvDetails.ReadOnly = False

            dgvDetails.Columns("Fin_CountryCode").Visible = False
            dgvDetails.Columns("Description").ReadOnly = True
            dgvDetails.Columns("Description").HeaderText = "Country"
            dgvDetails.Columns("VForexDebit").Visible = False
            dgvDetails.Columns("VForexCredit").Visible = False

            ' Seeds every row: the current and forex entry cells get "0.00" strings, the
            ' previous-value cells get numeric 0, and every row gets the same rate, sRate
            ' formatted with FinmergeExRateDecimalFormat and passed through gf_NumBoxFormatNumber.
            For x As Integer = 0 To dgvDetails.Rows.Count - 1
                dgvDetails.Rows(x).Cells("Debit").Value = "0.00"
                dgvDetails.Rows(x).Cells("Credit").Value = "0.00"
                dgvDetails.Rows(x).Cells("Forex Rate").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(sRate, FinmergeExRateDecimalFormat))
                dgvDetails.Rows(x).Cells("Forex Debit").Value = "0.00"
                dgvDetails.Rows(x).Cells("Forex Credit").Value = "0.00"
                dgvDetails.Rows(x).Cells("VDebit").Value = 0
                dgvDetails.Rows(x).Cells("VCredit").Value = 0
                dgvDetails.Rows(x).Cells("VForexDebit").Value = 0
                dgvDetails.Rows(x).Cells("VForexCredit").Value = 0
            Next

            ' Passes the segment code "ASS" along with the same keys. Exit Function skips the
            ' Catch, so the helper's DataSet is the result.
            RetrieveCountry = pclsTrxCOAImportBudgetTBIndustries.Segmentretrieve(sImportCode, SubEntityCode, FinCOACode, sFinBudgetPlanCode, FinPeriodCode, "ASS", TBType)
            Exit Function
        Catch ex As Exception
            RetrieveCountry = Nothing
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Thin wrapper; if SaveSummaryRecord itself throws past its own handler, this returns the
    ''' Boolean default False after reporting.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sImportCode As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_SaveRecord = SaveSummaryRecord(sImportCode, dgvDetails)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
      
    End Function
    ''' <summary>
    ''' Posts the grid as import movements for each country. All reads and procedure calls sit
    ''' between gf_BeginTrans and gf_CommitTrans, so a failure on any row rolls back the earlier
    ''' calls too.
    ''' </summary>
    Private Function SaveSummaryRecord(ByRef sImportCode As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try

            Dim sSQLCmd As String
            Dim pParam_EntryCode As SqlClient.SqlParameter
            Dim pParam_CountryCode As SqlClient.SqlParameter
            Dim pParam_Debit As SqlClient.SqlParameter
            Dim pParam_Credit As SqlClient.SqlParameter
            Dim pParam_ImportDebit As SqlClient.SqlParameter
            Dim pParam_ImportCredit As SqlClient.SqlParameter
            Dim pParam_ForexRate As SqlClient.SqlParameter
            Dim pParam_ForexDebit As SqlClient.SqlParameter
            Dim pParam_ForexCredit As SqlClient.SqlParameter
            Dim pParam_ForexImportRate As SqlClient.SqlParameter
            Dim pParam_ForexImportDebit As SqlClient.SqlParameter
            Dim pParam_ForexImportCredit As SqlClient.SqlParameter
            Dim pParam_Status As SqlClient.SqlParameter
        
            Dim sSQLCmdTemp As String
            Dim sGroupCode As String
            Dim sSubGroupCode As String
            Dim sEntityCode As String
            Dim sCOACode As String
            Dim sPeriodCode As String
            Dim sBudgetPlanCode As String

            Dim dsTemp As New DataSet
            Dim sSummaryCode As String
            Dim dTempDebit As Decimal
            Dim dTempCredit As Decimal

            Dim sdebit As Double
            Dim sCredit As Double

            ' These parameter objects are created once and reused by every procedure call below,
            ' so a value set for one call stays in place for later calls unless it is overwritten.
            pParam_EntryCode = New SqlClient.SqlParameter("@Fin_COA_Summary_Budget_Code", SqlDbType.Int)
            pParam_CountryCode = New SqlClient.SqlParameter("@Fin_CountryCode", SqlDbType.Int)
            pParam_Debit = New SqlClient.SqlParameter("@Debit", SqlDbType.Float)
            pParam_Credit = New SqlClient.SqlParameter("@Credit", SqlDbType.Float)
            pParam_ImportDebit = New SqlClient.SqlParameter("@ImportDebit", SqlDbType.Float)
            pParam_ImportCredit = New SqlClient.SqlParameter("@ImportCredit", SqlDbType.Float)
            pParam_ForexRate = New SqlClient.SqlParameter("@Forex_Rate", SqlDbType.Float)
            pParam_ForexDebit = New SqlClient.SqlParameter("@Forex_Debit", SqlDbType.Float)
            pParam_ForexCredit = New SqlClient.SqlParameter("@Forex_Credit", SqlDbType.Float)
            pParam_ForexImportRate = New SqlClient.SqlParameter("@Forex_ImportRate", SqlDbType.Float)
            pParam_ForexImportDebit = New SqlClient.SqlParameter("@Forex_ImportDebit", SqlDbType.Float)
            pParam_ForexImportCredit = New SqlClient.SqlParameter("@Forex_ImportCredit", SqlDbType.Float)
            pParam_Status = New SqlClient.SqlParameter("@Status", SqlDbType.NVarChar, 10)


            ' These start as empty strings, so when the header lookup finds no row, the
            ' summary-code query still runs with empty keys.
            sGroupCode = ""
            sSubGroupCode = ""
            sEntityCode = ""
            sCOACode = ""
            sPeriodCode = ""
            sSummaryCode = ""
            sBudgetPlanCode = ""

            'Start of Tranasction
            FMergeBusiness.clsConnection.gf_BeginTrans()

            ' Reads the header keys of the import record; only the first row is used.
            sSQLCmdTemp = "SELECT GroupCode, SubGroupCode, EntityCode, Fin_COA_Code,Fin_Period_Code, " & _
                "      Fin_BudgetPlan_Code FROM Trx_COA_Summary_Budget WITH (NOLOCK) " & _
                "WHERE Fin_COA_Summary_Budget_Code='" & Replace(sImportCode, "'", "''") & "'"

            dsTemp = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLCmdTemp)

            With dsTemp.Tables(0)
                If .Rows.Count > 0 Then
                    sGroupCode = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(0).Item("GroupCode"))
                    sSubGroupCode = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(0).Item("SubGroupCode"))
                    sEntityCode = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(0).Item("EntityCode"))
                    sPeriodCode = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(0).Item("Fin_Period_Code"))
                    sCOACode = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(0).Item("Fin_COA_Code"))
                    sBudgetPlanCode = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(0).Item("Fin_BudgetPlan_Code"))

                End If
            End With
            dsTemp.Dispose()

            ' Finds the summary record that shares the header's group, subgroup, entity, period,
            ' account and budget plan. ISNULL on both sides lets a missing subgroup or entity on
            ' the stored row compare against the value read from the header.
            sSQLCmdTemp = "SELECT Fin_COA_Summary_Budget_Code FROM Trx_COA_Summary_Budget WITH (NOLOCK) " & _
            "WHERE GroupCode='" & Replace(sGroupCode, "'", "''") & "' AND ISNULL(SubGroupCode,0)=ISNULL('" & Replace(sSubGroupCode, "'", "''") & "',0) AND ISNULL(EntityCode,0)=ISNULL('" & Replace(sEntityCode, "'", "''") & "', 0) AND Fin_Period_Code='" & Replace(sPeriodCode, "'", "''") & "' AND Fin_COA_Code='" & Replace(sCOACode, "'", "''") & "' "
            sSQLCmdTemp = sSQLCmdTemp & " AND Fin_BudgetPlan_Code='" & Replace(sBudgetPlanCode, "'", "''") & "' "

            dsTemp = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLCmdTemp)

            With dsTemp.Tables(0)
                If .Rows.Count > 0 Then
                    ' Only the first matching code is taken. If nothing matches, sSummaryCode
                    ' stays "".
                    sSummaryCode = .Rows(0).Item("Fin_COA_Summary_Budget_Code")

                End If
            End With


            'Update Trx_COA_Summary_Budget_Assets
            sSQLCmd = "Finproc_Trx_COA_Summary_Budget_CountryAssetsUpdate"

            ' The entry code parameter is typed Int, so the string code is converted when the
            ' command runs.
            pParam_EntryCode.Value = sSummaryCode

            pParam_Debit.Value = 0
            pParam_Credit.Value = 0

            pParam_ImportDebit.Value = 0
            pParam_ImportCredit.Value = 0
            pParam_ForexImportDebit.Value = 0
            pParam_ForexImportCredit.Value = 0
            pParam_Status.Value = "Import"


            ' First call, with status "Import" and every amount set above at 0, and with no
            ' country parameter. It runs once per save, before any row is posted.
            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLCmd, pParam_EntryCode, pParam_Debit, pParam_Credit, pParam_ForexRate, pParam_ImportDebit, pParam_ImportCredit, pParam_ForexImportRate, pParam_ForexImportDebit, pParam_ForexImportCredit, pParam_ForexDebit, pParam_ForexCredit, pParam_Status)
            ' The status is switched only after the first call, so every row call in the loop
            ' below sends "ImportSeg".
            pParam_Status.Value = "ImportSeg"

            ' sdebit and sCredit start at 0. Whatever they hold after this call is added only to
            ' the first row's forex import amounts, because the loop zeroes them at the end of
            ' each pass.
            pclsTrxCOAImportBudgetTBIndustries.gf_SpecialCaseSave(sImportCode, dgvDetails, sdebit, sCredit)


            For x As Integer = 0 To dgvDetails.Rows.Count - 1
               
                ' Debit change against the previous TB. For example, Debit 150 and VDebit 100 give
                ' 50, which goes to ImportDebit, while Debit 80 gives -20, which becomes
                ' ImportCredit 20.
                dTempDebit = CDbl(dgvDetails.Rows(x).Cells("Debit").Value) - CDbl(dgvDetails.Rows(x).Cells("VDebit").Value)
                If dTempDebit > 0 Then
                    pParam_ImportDebit.Value = dTempDebit
                    pParam_ImportCredit.Value = 0
                Else
                    pParam_ImportDebit.Value = 0
                    pParam_ImportCredit.Value = dTempDebit * -1
                End If

                ' The credit change adds to the side already set: a rise goes to ImportCredit and
                ' a fall goes to ImportDebit. For example, a debit change of +50 and a credit
                ' change from VCredit 50 to Credit 30 give ImportDebit 70 and ImportCredit 0.
                dTempCredit = CDbl(dgvDetails.Rows(x).Cells("Credit").Value) - CDbl(dgvDetails.Rows(x).Cells("VCredit").Value)
                If dTempCredit > 0 Then
                    pParam_ImportDebit.Value = pParam_ImportDebit.Value + 0
                    pParam_ImportCredit.Value = pParam_ImportCredit.Value + dTempCredit
                Else
                    pParam_ImportDebit.Value = pParam_ImportDebit.Value + (dTempCredit * -1)
                    pParam_ImportCredit.Value = pParam_ImportCredit.Value + 0
                End If

                ' The rate is taken from the row before the forex amounts are worked out, because
                ' both forex products use it.
                pParam_ForexImportRate.Value = dgvDetails.Rows(x).Cells("Forex Rate").Value
                ' Forex import amount is the import amount times the row's rate plus the carried
                ' sdebit, rounded to a whole number with halves away from zero. For example, 70 ×
                ' 1.25 = 87.5 gives 88.
                pParam_ForexImportDebit.Value = Math.Round((pParam_ImportDebit.Value * pParam_ForexImportRate.Value) + sdebit, 0, MidpointRounding.AwayFromZero)
                pParam_ForexImportCredit.Value = Math.Round((pParam_ImportCredit.Value * pParam_ForexImportRate.Value) + sCredit, 0, MidpointRounding.AwayFromZero)

                ' The country code identifies which country line of the summary record this call
                ' updates.
                pParam_CountryCode.Value = dgvDetails.Rows(x).Cells("Fin_CountryCode").Value
                pParam_ForexImportRate.Value = dgvDetails.Rows(x).Cells("Forex Rate").Value

                ' Per-row call, with the country parameter appended to the same list used by the
                ' first call.
                FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLCmd, pParam_EntryCode, pParam_Debit, pParam_Credit, pParam_ForexRate, pParam_ImportDebit, pParam_ImportCredit, pParam_ForexImportRate, pParam_ForexImportDebit, pParam_ForexImportCredit, pParam_ForexDebit, pParam_ForexCredit, pParam_Status, pParam_CountryCode)
                ' Zeroing here limits the carried amounts to the first row.
                sdebit = 0
                sCredit = 0

            Next
            'Commit Trasaction
            FMergeBusiness.clsConnection.gf_CommitTrans()
            ' Reached only after the commit, so True means every procedure call in the loop
            ' succeeded.
            Return True
        Catch ex As Exception
            'Rollback Trasaction
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            ' Runs after the rollback, so the "Import" call and every row posted so far are undone
            ' before the error is reported and False is returned.
            gclsError.gf_ErrorHandler(ex, True)
            SaveSummaryRecord = False
        End Try
    End Function

End Class
