' Loads, checks and saves budget trial-balance amounts for one COA summary record, split across
' industries, using a data grid shared with the caller. gf_RetrieveRecord picks a path from sType:
' "Main" returns the account code and description, while "Country" rebuilds the grid with one row
' per industry, seeds every amount and the exchange rate, and then returns the result of a
' segmentation stored procedure run with type "IND". Validation and saving read grid cells by the
' column names that RetrieveCountry creates, so the grid must be built that way before either is
' called. Saving runs inside one transaction. It posts, for each industry row, the net of the
' current minus the previous TB amounts, and gf_SpecialCaseSave supplies a rounding correction
' that is added to the first row's forex amounts.
Imports FMergeBusiness.clsExtended
Imports DrateTix.clsExtend
Imports System.Data.SqlClient

Public Class clsTrxCOAImportBudgetTBIndustries
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Shared error reporter; every Catch in the class passes exceptions here and then returns
    ''' instead of rethrowing.
    ''' </summary>
    Public gclsError As New FMergeBusiness.clsError

    ''' <summary>
    ''' The parameterless overrides carry no logic; the overloads below, which take the form's
    ''' values as arguments, do the work.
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
    ''' Checks the header fields and whether the grid's net movement matches the header's net
    ''' movement; returns False on any failed check or on any exception.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sCode As String, ByRef sDesc As String, _
                                ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef sDebit As String, ByRef sCredit As String, _
                                ByRef sFDebit As String, ByRef sFCredit As String) As Boolean

        Try
            Dim ContainerDebit As Decimal
            Dim ContainerCredit As Decimal
            Dim ContainerFDebit As Decimal
            Dim ContainerFCredit As Decimal

            ' Starts at True. An empty code or description sets it to False, but the balance check
            ' still runs afterwards, so a balance warning can appear for a record that is already
            ' rejected.
            gf_Validate = True
            If sCode = "" Then
                gf_Validate = False
            ElseIf sDesc = "" Then
                gf_Validate = False
            End If

            With dgvDetails

                'Testing for debit and credit amount
                For i As Integer = 0 To .Rows.Count - 1
                    ' Cell values are added to Decimal by implicit conversion, so a blank or
                    ' non-numeric cell throws and the Catch returns False.
                    ContainerDebit += .Rows(i).Cells("Debit").Value
                    ContainerCredit += .Rows(i).Cells("Credit").Value
                    ContainerFDebit += .Rows(i).Cells("Forex Debit").Value
                    ContainerFCredit += .Rows(i).Cells("Forex Credit").Value
                Next
                ' sDebit and sCredit are strings turned into Decimal here.
                ' A non-numeric value throws, and the exception goes to the Catch handler.
                If (ContainerDebit - ContainerCredit) <> (CDec(sDebit) - CDec(sCredit)) Then
                    ' Only the net amounts are compared, not each side. Rows with debit 100 and
                    ' credit 40 (net 60) pass against a header of debit 80 and credit 20 (net 60).
                    gclsError.gf_ErrorHandler("InvalidDebitAmount", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    gf_Validate = False
                    Exit Function
                End If

            End With

        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Dispatches on sType. "Main" and "Country" return a DataSet; any other value, including
    ''' "Balance", reaches End Function and returns Nothing.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sImportCode As String, _
                                      ByRef sType As String, _
                                      ByRef sFinBudgetPlanCode As String, _
                                      ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef sDebit As String, _
                                      ByRef sCredit As String, _
                                      ByRef FinCOACode As String, _
                                      ByRef FinPeriodCode As String, _
                                      Optional ByRef subEntityCode As String = "", _
                                      Optional ByRef sRate As Double = 0, _
                                      Optional ByRef TBType As String = "", _
                                      Optional ByRef sForexDebit As Double = 0, _
                                      Optional ByRef sForexCredit As Double = 0) As DataSet

        Try
            Select Case sType
                Case "Main"
                    Return RetrieveMain(sImportCode)

                Case "Country"
                    Return RetrieveCountry(sImportCode, subEntityCode, sFinBudgetPlanCode, dgvDetails, FinCOACode, FinPeriodCode, sRate, TBType)

                Case "Balance"

            End Select

        Catch ex As Exception
            ' After the error is reported the function falls through and returns Nothing.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Returns the level-four COA code and description joined to the given summary budget record.
    ''' </summary>
    Private Function RetrieveMain(ByRef sImportCode As String) As DataSet

        Dim sSQLCmd As String

        Try

            ' Quotes in the import code are doubled so that the value stays inside the SQL string
            ' literal.
            sSQLCmd = "SELECT M_COA_LevelFour.COA_Code, M_COA_LevelFour.Description " & _
                      "FROM Trx_COA_Summary_Budget WITH (NOLOCK) " & _
                      "INNER JOIN M_COA_LevelFour WITH (NOLOCK) " & _
                      "ON Trx_COA_Summary_Budget.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " & _
                      "WHERE Trx_COA_Summary_Budget.Fin_COA_Summary_Budget_Code = '" & Replace(sImportCode, "'", "''") & "' "

            Return gf_ExecuteDataset(sSQLCmd)

        Catch ex As Exception
            RetrieveMain = Nothing
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds dgvDetails as the industry entry grid, then returns the segmentation data for those
    ''' industries.
    ''' </summary>
    Private Function RetrieveCountry(ByRef sImportCode As String, _
                                     ByRef sEntityCode As String, _
                                     ByRef sFinBudgetPlanCode As String, _
                                     ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef FinCOACode As String, _
                                     ByRef FinPeriodCode As String, _
                                     ByRef sRate As Double, _
                                     Optional ByRef TBType As String = "") As DataSet

        Try
            Dim DumDS As DataSet
            ' Clearing first stops the number-box columns added below from being duplicated when
            ' the grid is loaded again.
            dgvDetails.Columns.Clear()
            ' DISTINCT gives one row per industry linked to the summary record, with the industry
            ' description beside its code.
            DumDS = gf_ExecuteDataset("SELECT DISTINCT Trx_COA_Summary_Budget_Industries.Fin_IndustriesCode, " & _
                                     " M_Industries.Description " & _
                                     "FROM Trx_COA_Summary_Budget_Industries WITH (NOLOCK) INNER JOIN M_Industries WITH (NOLOCK)" & _
                                     " On Trx_COA_Summary_Budget_Industries.Fin_IndustriesCode = M_Industries.Fin_IndustriesCode " & _
                                     " Where Trx_COA_Summary_Budget_Industries.Fin_COA_Summary_Budget_Code='" & Replace(sImportCode, "'", "''") & "'")
            ' Binding creates the Fin_IndustriesCode and Description columns, which are later
            ' looked up by name to hide the code and relabel the description.
            dgvDetails.DataSource = DumDS.Tables(0)
            dgvDetails.Refresh()
            ' Names starting with V hold previous TB values. They are read-only and used only as
            ' baselines that are subtracted when saving.
            Dim VBLCredit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
            Dim VBLDebit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
            Dim VBLForexRate As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
            Dim VBLForexDebit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
            Dim VBLForexCredit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
            Dim VVBLDebit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
            Dim VVBLCredit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
            Dim VVBLForexDebit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
            Dim VVBLForexCredit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
            VBLCredit.HeaderText = "Current TB Credit"
            VBLCredit.Name = "Credit"
            VBLCredit.ReadOnly = False
            VBLDebit.HeaderText = "Current TB Debit"
            VBLDebit.Name = "Debit"
            VBLDebit.ReadOnly = False
            VBLForexRate.HeaderText = "Exchange Rate"
            VBLForexRate.Name = "Forex Rate"
            VBLForexRate.ReadOnly = True
            VBLForexDebit.HeaderText = "Debit"
            VBLForexDebit.Name = "Forex Debit"
            VBLForexDebit.ReadOnly = False
            VBLForexCredit.HeaderText = "Credit"
            VBLForexCredit.Name = "Forex Credit"
            VBLForexCredit.ReadOnly = False
            VVBLCredit.HeaderText = "Previous TB Credit"
            VVBLCredit.Name = "VCredit"
            VVBLCredit.ReadOnly = True
            VVBLDebit.HeaderText = "Previous TB Debit"
            VVBLDebit.Name = "VDebit"
            VVBLDebit.ReadOnly = True
            VVBLForexDebit.HeaderText = "VForex Debit"
            VVBLForexDebit.Name = "VForexDebit"
            VVBLForexDebit.ReadOnly = True
            VVBLForexCredit.HeaderText = "VForex Credit"
            VVBLForexCredit.Name = "VForexCredit"
            VVBLForexCredit.ReadOnly = True

            With dgvDetails
                ' The order of these Add calls sets the display order: previous debit and credit,
                ' current debit and credit, rate, forex debit and credit, then the two hidden
                ' previous forex columns.
                .Columns.Add(VVBLDebit)
                .Columns.Add(VVBLCredit)

                .Columns.Add(VBLDebit)
                .Columns.Add(VBLCredit)
                .Columns.Add(VBLForexRate)
                .Columns.Add(VBLForexDebit)
                .Columns.Add(VBLForexCredit)


                .Columns.Add(VVBLForexDebit)
                .Columns.Add(VVBLForexCredit)
            End With

            dgvDetails.ReadOnly = False
            dgvDetails.Columns("Fin_IndustriesCode").Visible = False
            dgvDetails.Columns("Description").ReadOnly = True
            dgvDetails.Columns("Description").HeaderText = "Industry"
            dgvDetails.Columns("VForexDebit").Visible = False
            dgvDetails.Columns("VForexCredit").Visible = False
            ' Each industry row starts with zero current and previous amounts and the same
            ' exchange rate, so unedited rows net to zero when saved.
            For i As Integer = 0 To dgvDetails.Rows.Count - 1
                dgvDetails.Rows(i).Cells("Debit").Value = "0.00"
                dgvDetails.Rows(i).Cells("Credit").Value = "0.00"
                ' sRate is formatted with the exchange-rate decimal format and then passed through
                ' the number-box formatter before it is stored in the cell.
                dgvDetails.Rows(i).Cells("Forex Rate").Value = gf_NumBoxFormatNumber(Format(sRate, FinmergeExRateDecimalFormat))
                dgvDetails.Rows(i).Cells("Forex Debit").Value = "0.00"
                dgvDetails.Rows(i).Cells("Forex Credit").Value = "0.00"
                dgvDetails.Rows(i).Cells("VDebit").Value = 0
                dgvDetails.Rows(i).Cells("VCredit").Value = 0
                dgvDetails.Rows(i).Cells("VForexDebit").Value = 0
                dgvDetails.Rows(i).Cells("VForexCredit").Value = 0
            Next
            ' The grid stays bound to the industry list; the DataSet from the stored procedure
            ' goes back to the caller.
            Return Segmentretrieve(sImportCode, sEntityCode, FinCOACode, sFinBudgetPlanCode, FinPeriodCode, "IND", TBType)

        Catch ex As Exception
            ' On error the caller receives Nothing, and the grid may be left partly built.
            RetrieveCountry = Nothing

            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

    ''' <summary>
    ''' Runs the OBTB/TB budget segmentation procedure for one entity, account, period and budget
    ''' plan, with SegType choosing the segmentation.
    ''' </summary>
    Function Segmentretrieve(ByRef sImportCode As String, _
                             ByRef sEntityCode As String, _
                             ByRef FinCOACode As String, _
                             ByRef sFinBudgetPlanCode As String, _
                             ByRef FinPeriodCode As String, _
                             ByRef SegType As String, _
                             Optional ByRef TBType As String = "") As DataSet

        Try

            Dim paramsFinGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim paramsFinEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim paramsFinCOACode As New SqlParameter("@FinCOACode", SqlDbType.NVarChar, 20)
            ' The variable names and the SQL parameter names cross over: this one is sent as
            ' @MinFinPeriodCode and gets the minimum period, while the next is sent as
            ' @FinPeriodCode and gets FinPeriodCode.
            Dim paramsFinPeriodCode As New SqlParameter("@MinFinPeriodCode", SqlDbType.Int)
            Dim paramsFinMinPeriodCode As New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim paramsFinCurrenYearCode As New SqlParameter("@FinCurrenYearCode", SqlDbType.Int)
            Dim paramsSegType As New SqlParameter("@SegType", SqlDbType.NVarChar, 20)
            Dim paramsImportCode As New SqlParameter("@sImportCode", SqlDbType.NVarChar, 20)
            Dim paramsFinBudgetPlanCode As New SqlParameter("@Fin_BudgetPlan_Code", SqlDbType.Int)
            Dim sStoredProcedureName As String
            sStoredProcedureName = "Movement_Sub_Segmentation_OBTB_TB_Budget"
            paramsFinGroup.Value = FMergeBusiness.clsData.GroupId
            ' A string is assigned to an Int parameter, so it is converted when the command runs,
            ' and a non-numeric entity code fails into the Catch.
            paramsFinEntity.Value = sEntityCode
            paramsFinCOACode.Value = FinCOACode
            paramsFinMinPeriodCode.Value = FinPeriodCode
            paramsSegType.Value = SegType
            paramsImportCode.Value = sImportCode
            paramsFinBudgetPlanCode.Value = sFinBudgetPlanCode


            ' An empty TBType uses the current year's minimum period and year code; any other
            ' value uses the previous year's.
            If TBType = "" Then
                paramsFinPeriodCode.Value = gf_retrieveMinPeriod(CurrentYear)
                paramsFinCurrenYearCode.Value = gf_retrieveCurrentYearCode()
            Else
                paramsFinPeriodCode.Value = gf_retrieveMinPeriod(gf_retrievePreviousYear)
                paramsFinCurrenYearCode.Value = gf_retrievePreviousYearCode()
            End If

            Return gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sStoredProcedureName, _
                                              {paramsFinGroup, paramsFinEntity, paramsFinCOACode, _
                                               paramsFinPeriodCode, paramsFinMinPeriodCode, paramsFinCurrenYearCode, _
                                               paramsSegType, paramsImportCode, paramsFinBudgetPlanCode})

        Catch ex As Exception
            ' After an error the function returns Nothing.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Thin public entry point. It returns False if SaveSummaryRecord throws past its own handler.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sImportCode As String, _
                                  ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try

            gf_SaveRecord = SaveSummaryRecord(sImportCode, dgvDetails)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Writes the industry split of one import to the database inside a single transaction,
    ''' returning True only when every procedure call succeeds.
    ''' </summary>
    Private Function SaveSummaryRecord(ByRef sImportCode As String, _
                              ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try

            Dim containerDS As New DataSet
            Dim paramsImportCode As New SqlParameter("@Fin_COA_Summary_Budget_Code", SqlDbType.Int)
            Dim paramsIndustryCode As New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            Dim paramsDebit As New SqlParameter("@Debit", SqlDbType.Float)
            Dim paramsCredit As New SqlParameter("@Credit", SqlDbType.Float)
            Dim paramsImportDebit As New SqlParameter("@ImportDebit", SqlDbType.Float)
            Dim paramsImportCredit As New SqlParameter("@ImportCredit", SqlDbType.Float)
            Dim paramsForexRate As New SqlParameter("@Forex_Rate", SqlDbType.Float)
            Dim paramsForexDebit As New SqlParameter("@Forex_Debit", SqlDbType.Float)
            Dim paramsForexCredit As New SqlParameter("@Forex_Credit", SqlDbType.Float)
            Dim paramsForexImportRate As New SqlParameter("@Forex_ImportRate", SqlDbType.Float)
            Dim paramsForexImportDebit As New SqlParameter("@Forex_ImportDebit", SqlDbType.Float)
            Dim paramsForexImportCredit As New SqlParameter("@Forex_ImportCredit", SqlDbType.Float)
            Dim paramsStatus As New SqlParameter("@Status", SqlDbType.NVarChar, 10)
            Dim sGroupCode As String = ""
            Dim sSubgroupCode As String = ""
            Dim sEntityCode As String = ""
            Dim sCOACode As String = ""
            Dim sPeriodCode As String = ""
            Dim sBudgetPeriodCode As String = ""
            Dim sSQLCmd As String
            Dim sCOASummaryBudgetCode As String = ""
            Dim SavedDS As DataTable
            Dim sSavedSQL As String
            Dim sStoredProcedureName As String
            ' From here until the commit, every statement belongs to one transaction. The Catch
            ' rolls it back, so a failure on any row leaves no partial save.
            gf_BeginTrans()

            'Retrieve existing details for comparison
            sSQLCmd = "SELECT GroupCode, SubGroupCode, EntityCode, Fin_COA_Code," & _
                       "Fin_Period_Code, " & _
                       "       Fin_BudgetPlan_Code " & _
                       "FROM Trx_COA_Summary_Budget WITH (NOLOCK) " & _
                       "WHERE Fin_COA_Summary_Budget_Code='" & Replace(sImportCode, "'", "''") & "'"

            containerDS = gf_ExecuteDataset(sSQLCmd)

            With containerDS.Tables(0)
                ' If the import code matches nothing, every key stays an empty string and the next
                ' lookup runs with those empty values.
                If .Rows.Count > 0 Then
                    sGroupCode = IsDBStrNull(.Rows(0).Item("GroupCode"))
                    sSubgroupCode = IsDBStrNull(.Rows(0).Item("SubGroupCode"))
                    sEntityCode = IsDBStrNull(.Rows(0).Item("EntityCode"))
                    sPeriodCode = IsDBStrNull(.Rows(0).Item("Fin_Period_Code"))
                    sCOACode = IsDBStrNull(.Rows(0).Item("Fin_COA_Code"))
                    sBudgetPeriodCode = IsDBStrNull(.Rows(0).Item("Fin_BudgetPlan_Code"))
                End If
            End With

            containerDS.Dispose()

            ' Finds the summary record with the same group, subgroup, entity, period, account and
            ' budget plan. ISNULL maps a null subgroup or entity column to 0 before the
            ' comparison.
            sSavedSQL = "SELECT Fin_COA_Summary_Budget_Code " & _
                        "FROM Trx_COA_Summary_Budget WITH (NOLOCK) " & _
                        "WHERE GroupCode='" & sGroupCode & "' AND ISNULL(SubGroupCode,0)=ISNULL('" & sSubgroupCode & "',0) " & _
                        "AND ISNULL(EntityCode,0)=ISNULL('" & sEntityCode & "', 0) AND Fin_Period_Code='" & sPeriodCode & "' " & _
                        "AND Fin_COA_Code='" & sCOACode & "' AND Fin_BudgetPlan_Code='" & sBudgetPeriodCode & "' "

            containerDS = gf_ExecuteDataset(sSavedSQL)
            SavedDS = containerDS.Tables(0)

            If SavedDS.Rows.Count > 0 Then
                ' When several records match, only the first returned row's code is used.
                sCOASummaryBudgetCode = SavedDS.Rows(0).Item("Fin_COA_Summary_Budget_Code")
            End If

            SavedDS = Nothing

            'Retrieve ends...

            sStoredProcedureName = "Finproc_Trx_COA_Summary_Budget_IndustriesUpdate"
            ' First call, status "Import", with every amount zeroed, made once before any industry
            ' row is written.
            paramsImportCode.Value = sCOASummaryBudgetCode
            paramsDebit.Value = 0
            paramsCredit.Value = 0
            paramsImportDebit.Value = 0
            paramsImportCredit.Value = 0
            paramsForexImportDebit.Value = 0
            paramsForexImportCredit.Value = 0
            paramsStatus.Value = "Import"
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedureName, {paramsImportCode, paramsDebit, paramsCredit, paramsForexRate, paramsImportDebit, paramsImportCredit, paramsForexImportRate, paramsForexImportDebit, paramsForexImportCredit, paramsForexDebit, paramsForexCredit, paramsStatus})

            ' Later calls use status "ImportSeg" and add the industry code as a thirteenth
            ' parameter.
            paramsStatus.Value = "ImportSeg"
            Dim DiffDebit As Double
            Dim DiffCredit As Double
            ' Fills DiffDebit and DiffCredit with the rounding gap between the header forex totals
            ' and the sum of the per-row forex amounts.
            gf_SpecialCaseSave(sImportCode, dgvDetails, DiffDebit, DiffCredit)
            For i As Integer = 0 To dgvDetails.Rows.Count - 1
                ' Nets current against previous on each side and moves a negative result to the
                ' other side. With Debit 150 and VDebit 200 the result is -50, giving ImportCredit
                ' 50. With Credit 80 and VCredit 100 the result is -20, which adds 20 to
                ' ImportDebit.
                Dim totalDebit As Decimal = CDbl(dgvDetails.Rows(i).Cells("Debit").Value) - CDbl(dgvDetails.Rows(i).Cells("VDebit").Value)
                If totalDebit > 0 Then
                    paramsImportDebit.Value = totalDebit
                    paramsImportCredit.Value = 0
                Else
                    paramsImportDebit.Value = 0
                    paramsImportCredit.Value = totalDebit * (-1)
                End If

                Dim totalCredit As Decimal = CDbl(dgvDetails.Rows(i).Cells("Credit").Value) - CDbl(dgvDetails.Rows(i).Cells("VCredit").Value)
                If totalCredit > 0 Then
                    ' Parameter Value is an Object, so this addition is late-bound and stays
                    ' numeric only while Value holds a number.
                    paramsImportDebit.Value = paramsImportDebit.Value + 0
                    paramsImportCredit.Value = paramsImportCredit.Value + totalCredit
                Else
                    paramsImportDebit.Value = paramsImportDebit.Value + totalCredit * (-1)
                    paramsImportCredit.Value = paramsImportCredit.Value + 0

                End If

                paramsForexImportRate.Value = dgvDetails.Rows(i).Cells("Forex Rate").Value
                ' The forex amount is the import amount times the row rate plus the correction,
                ' rounded to a whole number with halves rounded away from zero. For example, 300 ×
                ' 1.5 + 2 = 452, and 12.5 rounds to 13.
                paramsForexImportDebit.Value = Math.Round(paramsImportDebit.Value * paramsForexImportRate.Value + DiffDebit, 0, MidpointRounding.AwayFromZero)
                paramsForexImportCredit.Value = Math.Round(paramsImportCredit.Value * paramsForexImportRate.Value + DiffCredit, 0, MidpointRounding.AwayFromZero)

                paramsIndustryCode.Value = dgvDetails.Rows(i).Cells("Fin_IndustriesCode").Value
                paramsForexImportRate.Value = dgvDetails.Rows(i).Cells("Forex Rate").Value
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedureName, {paramsImportCode, paramsDebit, paramsCredit, paramsForexRate, paramsImportDebit, paramsImportCredit, paramsForexImportRate, paramsForexImportDebit, paramsForexImportCredit, paramsForexDebit, paramsForexCredit, paramsStatus, paramsIndustryCode})
                ' Resetting here means the rounding correction is added to the first grid row
                ' only.
                DiffDebit = 0
                DiffCredit = 0
            Next
            ' Commits only after every industry row has been written without an exception.
            gf_CommitTrans()

            Return True

        Catch ex As Exception
            ' Rolls back the whole import, including the initial "Import" call, before the error
            ' is reported.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Computes how far the header's forex import totals differ from the sum of the per-row rounded
    ''' forex amounts, and returns the two differences through DiffDebit and DiffCredit.
    ''' </summary>
    Public Sub gf_SpecialCaseSave(ByRef sImportCode As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef DiffDebit As Double, ByRef DiffCredit As Double)
        Try
            Dim specialDebit As Decimal
            Dim specialCredit As Decimal
            Dim importDebit As Decimal
            Dim importCredit As Decimal
            Dim sqlSTR As String
            Dim containerDS As DataSet
            ' The header's stored forex import debit and credit are the targets that the rows'
            ' rounded amounts should add up to.
            sqlSTR = "SELECT Forex_ImportDebit,Forex_ImportCredit FROM Trx_COA_Summary_Budget WHERE Fin_COA_Summary_Budget_Code='" & Replace(sImportCode, "'", "''") & "'"
            containerDS = gf_ExecuteDataSet(sqlSTR)
            With containerDS.Tables(0)
                ' With no header row both targets stay 0, so each difference becomes the negative
                ' of the rows' total.
                If .Rows.Count > 0 Then
                    importDebit = .Rows(0).Item("Forex_ImportDebit")
                    importCredit = .Rows(0).Item("Forex_ImportCredit")
                End If

            End With
            For i As Integer = 0 To dgvDetails.Rows.Count - 1
                ' This must net the amounts the same way SaveSummaryRecord does; otherwise the
                ' correction would not close the gap in the amounts that are actually saved.
                Dim totalDebit As Decimal = dgvDetails.Rows(i).Cells("Debit").Value - dgvDetails.Rows(i).Cells("VDebit").Value
                Dim stotalDebit As Decimal
                Dim stotalCredit As Decimal
                Dim rate As Decimal
                If totalDebit > 0 Then
                    stotalDebit = totalDebit
                    stotalCredit = 0
                Else
                    stotalDebit = 0
                    stotalCredit = totalDebit * (-1)
                End If

                Dim totalCredit As Decimal = dgvDetails.Rows(i).Cells("Credit").Value - dgvDetails.Rows(i).Cells("VCredit").Value
                If totalCredit > 0 Then
                    stotalDebit = stotalDebit + 0
                    stotalCredit = stotalCredit + totalCredit
                Else
                    stotalDebit = stotalDebit + totalCredit * (-1)
                    stotalCredit = stotalCredit + 0

                End If

                rate = dgvDetails.Rows(i).Cells("Forex Rate").Value
                ' Each row is rounded separately, which is what creates the gap. For example, rows
                ' of 333.4 and 666.4 round to 333 + 666 = 999 against a header of 1000, giving
                ' DiffDebit 1.
                specialDebit = specialDebit + Math.Round(stotalDebit * rate, 0, MidpointRounding.AwayFromZero)
                specialCredit = specialCredit + Math.Round(stotalCredit * rate, 0, MidpointRounding.AwayFromZero)


            Next
            ' Positive means the rows fall short of the header; the save then adds this amount to
            ' the first row's forex amount.
            DiffDebit = importDebit - specialDebit
            DiffCredit = importCredit - specialCredit
        Catch ex As Exception
            ' The error is reported and the save carries on, with DiffDebit and DiffCredit
            ' unchanged if the failure came before they were assigned.
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub


End Class
