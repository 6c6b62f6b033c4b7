' Builds and saves a country-by-country trial balance grid for one COA summary code.
' gf_RetrieveRecord dispatches on sType: "Country" rebuilds the grid, "Balance" fetches totals
' through output parameters, and "Main" returns the account code and description. gf_Validate and
' SaveSummaryRecord read the grid cells by the column names that RetrieveCountry creates, so the
' grid must be built by a "Country" retrieval before validating or saving. Saving runs inside one
' transaction: it records a zero-amount "Import" update for the matching summary, then one
' "ImportSeg" update per country row holding the movement since the previous trial balance. The
' pclsTrxCOAImportTBIndustries field is shared by retrieval and saving for the customer segment
' work.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix
Imports DrateTix.FMerge_DataGridViewEntry

Public Class clsTrxCOAImportTBCountryCustomer
    Inherits clsData

    ''' <summary>
    ''' Shared helper instance. RetrieveCountry takes its return value from Segmentretrieve with
    ''' segment "CUST", and SaveSummaryRecord calls gf_SpecialCaseSave on it before writing the
    ''' country rows.
    ''' </summary>
    Private pclsTrxCOAImportTBIndustries As New clsTrxCOAImportTBIndustries

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function


    ''' <summary>
    ''' Checks the header fields and then compares the grid's net debit against the net debit passed
    ''' in. For example, grid Debit cells 100 and 50 with Credit cells 30 give 150 - 30 = 120, and
    ''' sDebit "200" with sCredit "80" also give 120, so the check passes even though the separate
    ''' debit and credit totals differ.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sCode As String, ByRef sDesc As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef sDebit As String, ByRef sCredit As String, ByRef sFDebit As String, ByRef sFCredit As String) As Boolean
        Try
            Dim i As Integer
            Dim dDebit, dCredit, dFDebit, dFCredit As Decimal

            ' Starts as True, and each later check can only lower it to False. So an empty code
            ' still fails even when the amounts balance.
            gf_Validate = True

            'perform checking of code
            If sCode = "" Then
                ' An empty code fails without a message. Because of the ElseIf, the description is
                ' checked only when a code is present. The balance check below still runs in both
                ' cases and may show its own warning.
                gf_Validate = False
            ElseIf sDesc = "" Then
                gf_Validate = False
            End If

            ' Every grid row is summed, including the forex columns. Each cell goes through CDbl,
            ' so a value that cannot be converted raises an exception, and the Catch turns that
            ' into False with an error shown.
            For i = 0 To dgvDetails.Rows.Count - 1
                dDebit = dDebit + CDbl(dgvDetails.Rows(i).Cells("Debit").Value)
                dCredit = dCredit + CDbl(dgvDetails.Rows(i).Cells("Credit").Value)

                dFDebit = dFDebit + CDbl(dgvDetails.Rows(i).Cells("Forex Debit").Value)
                dFCredit = dFCredit + CDbl(dgvDetails.Rows(i).Cells("Forex Credit").Value)
            Next

            ' CDec on an empty or non-numeric sDebit or sCredit throws, which also ends in the
            ' Catch and returns False.
            If (dDebit - dCredit) <> (CDec(sDebit) - CDec(sCredit)) Then
                gclsError.gf_ErrorHandler("InvalidDebitAmount", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                gf_Validate = False
            Else
                ' Keeps the result of the code and description checks rather than forcing True.
                gf_Validate = gf_Validate
            End If

        Catch ex As Exception
            ' Any conversion or grid-access failure reports the exception and makes the whole
            ' validation fail.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Routes by sType. "Main" and "Country" return a DataSet. "Balance" assigns no return value,
    ''' so the function returns Nothing, and its results come back only through the ByRef arguments
    ''' sDebit, sCredit, sRate, sForexDebit and sForexCredit. An unrecognised sType also returns
    ''' Nothing.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sImportCode As String, ByRef sType As String, ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef sDebit As String, ByRef sCredit As String, ByRef FinCOACode As String, ByRef FinPeriodCode As String, Optional ByRef subEntityCode As String = "", Optional ByRef sRate As Double = 0, Optional ByRef TBType As String = "", Optional ByRef sForexDebit As Double = 0, Optional ByRef sForexCredit As Double = 0) As DataSet
        Try

            Select Case sType
                Case "Main"
                    gf_RetrieveRecord = RetrieveMain(sImportCode)
                Case "Country"
                    gf_RetrieveRecord = RetrieveCountry(sImportCode, subEntityCode, dgvDetails, FinCOACode, FinPeriodCode, sRate, TBType)
                Case "Balance"
                    RetrieveBalance(sImportCode, sDebit, sCredit, subEntityCode, FinCOACode, FinPeriodCode, sRate, sForexDebit, sForexCredit)
            End Select

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Joins the summary row to its level-four account and returns that account's COA_Code and
    ''' Description. Single quotes in the code are doubled before it is placed in the SQL text.
    ''' </summary>
    Private Function RetrieveMain(ByRef sImportCode As String) As DataSet
        Dim sSQL As String
        Try
            sSQL = "SELECT M_COA_LevelFour.COA_Code, M_COA_LevelFour.Description " & _
                   "FROM Trx_COA_Summary WITH (NOLOCK) INNER JOIN " & _
                   "M_COA_LevelFour WITH (NOLOCK) ON Trx_COA_Summary.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " & _
                   "WHERE Trx_COA_Summary.Fin_COA_Summary_Code = '" & Replace(sImportCode, "'", "''") & "' "
            RetrieveMain = clsConnection.gf_ExecuteDataset(sSQL)
        Catch ex As Exception
            RetrieveMain = Nothing
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds dgvDetails for the given summary code. It binds the distinct country list, appends
    ''' nine numeric columns, hides the code and the previous forex columns, and sets every row's
    ''' amounts to zero with the rate taken from sRate. The DataSet it returns comes from the
    ''' segment retrieval, not from the country query.
    ''' </summary>
    Private Function RetrieveCountry(ByRef sImportCode As String, ByRef sEntityCode As String, ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef FinCOACode As String, ByRef FinPeriodCode As String, ByRef sRate As Double, Optional ByRef TBType As String = "") As DataSet
        Dim sSQL As String
        Dim dsList As DataSet

        Try
            ' Removes all columns left from an earlier call, so the named columns added below are
            ' not duplicated when the grid is rebuilt.
            dgvDetails.Columns.Clear()

            ' DISTINCT makes each country code and description pair appear once, even when it
            ' occurs on several rows for the same summary code.
            sSQL = "SELECT DISTINCT Trx_COA_Summary_Country_Location.Fin_CountryCode, M_Country.Description " & _
                 "FROM Trx_COA_Summary_Country_Location WITH (NOLOCK) Inner Join " & _
                 "M_Country WITH (NOLOCK) On Trx_COA_Summary_Country_Location.Fin_CountryCode = " & _
                 "M_Country.Fin_CountryCode Where Trx_COA_Summary_Country_Location.Fin_COA_Summary_Code='" & Replace(sImportCode, "'", "''") & "'"

            dsList = clsConnection.gf_ExecuteDataset(sSQL)

            ' Binding the table supplies the Fin_CountryCode and Description columns that are
            ' hidden and relabelled further down.
            dgvDetails.DataSource = dsList.Tables(0)
            dgvDetails.Refresh()

            With dgvDetails
                Dim colCurrentCredit As New FMerge_DataGridViewEntry.FMerge_NumberBox
                Dim colCurrentDebit As New FMerge_DataGridViewEntry.FMerge_NumberBox

                Dim colRate As New FMerge_DataGridViewEntry.FMerge_NumberBox
                Dim colForexDebit_P As New FMerge_DataGridViewEntry.FMerge_NumberBox
                Dim colForexCredit_P As New FMerge_DataGridViewEntry.FMerge_NumberBox

                Dim colPrevApprovedCredit As New FMerge_DataGridViewEntry.FMerge_NumberBox
                Dim colPrevApprovedDebit As New FMerge_DataGridViewEntry.FMerge_NumberBox

                Dim colVForexDebit_P As New FMerge_DataGridViewEntry.FMerge_NumberBox
                Dim colVForexCredit_P As New FMerge_DataGridViewEntry.FMerge_NumberBox


                'Set Header Text
                colCurrentCredit.HeaderText = "Current TB Credit"
                ' Column Name values such as "Debit", "Credit", "Forex Rate", "VDebit" and
                ' "VCredit" are the keys that gf_Validate and SaveSummaryRecord use to read cells.
                ' The header text shown to the user differs from these names, so renaming a column
                ' here breaks those readers.
                colCurrentCredit.Name = "Credit"
                colCurrentCredit.ReadOnly = False

                colCurrentDebit.HeaderText = "Current TB Debit"
                colCurrentDebit.Name = "Debit"
                colCurrentDebit.ReadOnly = False

                colRate.HeaderText = "Exchange Rate"
                ' Read-only because every row is filled from the single sRate value passed in,
                ' formatted with FinmergeExRateDecimalFormat.
                colRate.Name = "Forex Rate"
                colRate.ReadOnly = True

                colForexDebit_P.HeaderText = "Debit"
                colForexDebit_P.Name = "Forex Debit"
                colForexDebit_P.ReadOnly = False

                colForexCredit_P.HeaderText = "Credit"
                colForexCredit_P.Name = "Forex Credit"
                colForexCredit_P.ReadOnly = False


                colPrevApprovedCredit.HeaderText = "Previous TB Credit"
                ' The previous-TB columns are read-only. SaveSummaryRecord subtracts VDebit and
                ' VCredit from Debit and Credit to get the movement it saves.
                colPrevApprovedCredit.Name = "VCredit"
                colPrevApprovedCredit.ReadOnly = True

                colPrevApprovedDebit.HeaderText = "Previous TB Debit"
                colPrevApprovedDebit.Name = "VDebit"
                colPrevApprovedDebit.ReadOnly = True

                colVForexDebit_P.HeaderText = "VForex Debit"
                colVForexDebit_P.Name = "VForexDebit"
                colVForexDebit_P.ReadOnly = True

                colVForexCredit_P.HeaderText = "VForex Credit"
                colVForexCredit_P.Name = "VForexCredit"
                colVForexCredit_P.ReadOnly = True


                'Add to column 
                .Columns.Add(colPrevApprovedDebit)
                ' Columns are appended after the bound country columns in this order: previous
                ' amounts, current amounts, rate, forex amounts, then the previous forex amounts,
                ' which are hidden below.
                .Columns.Add(colPrevApprovedCredit)

                .Columns.Add(colCurrentDebit)
                .Columns.Add(colCurrentCredit)

                .Columns.Add(colRate)
                .Columns.Add(colForexDebit_P)
                .Columns.Add(colForexCredit_P)

                .Columns.Add(colVForexDebit_P)
                .Columns.Add(colVForexCredit_P)

            End With

            With dgvDetails
                .ReadOnly = False

                ' Hidden from view but still read by SaveSummaryRecord as the country key for each
                ' row.
                .Columns("Fin_CountryCode").Visible = False

                .Columns("Description").ReadOnly = True
                .Columns("Description").HeaderText = "Country"

                .Columns("VForexDebit").Visible = False
                .Columns("VForexCredit").Visible = False

            End With

            ' Every row gets numeric zeros, so the CDbl conversions in gf_Validate and
            ' SaveSummaryRecord start from 0 rather than an empty cell.
            For i As Integer = 0 To dgvDetails.Rows.Count - 1
                dgvDetails.Rows(i).Cells("Debit").Value = 0
                dgvDetails.Rows(i).Cells("Credit").Value = 0

                dgvDetails.Rows(i).Cells("Forex Rate").Value = clsExtend.gf_NumBoxFormatNumber(Format(sRate, FinmergeExRateDecimalFormat))
                dgvDetails.Rows(i).Cells("Forex Debit").Value = 0
                dgvDetails.Rows(i).Cells("Forex Credit").Value = 0

                dgvDetails.Rows(i).Cells("VDebit").Value = 0
                dgvDetails.Rows(i).Cells("VCredit").Value = 0
                dgvDetails.Rows(i).Cells("VForexDebit").Value = 0
                dgvDetails.Rows(i).Cells("VForexCredit").Value = 0

            Next


            ' The caller receives the segment DataSet for segment "CUST". The country rows are
            ' reachable only through the grid's DataSource.
            RetrieveCountry = pclsTrxCOAImportTBIndustries.Segmentretrieve(sImportCode, sEntityCode, FinCOACode, FinPeriodCode, "CUST", TBType)

        Catch ex As Exception
            ' On failure the grid may already be cleared or partly rebuilt while Nothing is
            ' returned.
            RetrieveCountry = Nothing
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Runs Movement_COAImport_Balance for the import code with the segment type fixed to
    ''' "Location". It copies five output totals into the ByRef arguments, which flow back to the
    ''' caller through gf_RetrieveRecord's ByRef parameters. It returns False only when an exception
    ''' is caught.
    ''' </summary>
    Private Function RetrieveBalance(ByRef sImportCode As String, ByRef sDebit As String, ByRef sCredit As String, ByRef sEntityCode As String, ByRef FinCOACode As String, ByRef FinPeriodCode As String, Optional ByRef sRate As Double = 0, Optional ByRef sForexDebit As Double = 0, Optional ByRef sForexCredit As Double = 0) As Boolean
        Dim pcmdAddParameter As SqlParameter
        Dim pcmdAddParameter2 As SqlParameter
        Dim pcmdAddParameter3 As SqlParameter
        Dim pcmdAddParameter4 As SqlParameter
        Dim pcmdAddParameter5 As SqlParameter
        Dim pcmdAddParameter6 As SqlParameter
        Dim pcmdAddParameter7 As SqlParameter

        Dim sSQL As String

        Try
            pcmdAddParameter = New SqlParameter("@Fin_COA_Import_TB_Code", SqlDbType.Int)
            pcmdAddParameter7 = New SqlParameter("@SegmentType", SqlDbType.NVarChar)

            pcmdAddParameter2 = New SqlParameter("@Total_Debit", SqlDbType.Float)
            pcmdAddParameter3 = New SqlParameter("@Total_Credit", SqlDbType.Float)

            pcmdAddParameter4 = New SqlParameter("@Total_Rate", SqlDbType.Float)
            pcmdAddParameter5 = New SqlParameter("@Total_ForexDebit", SqlDbType.Float)
            pcmdAddParameter6 = New SqlParameter("@Total_ForexCredit", SqlDbType.Float)

            RetrieveBalance = True

            sSQL = "Movement_COAImport_Balance"

            ' The string code is assigned to an Int parameter, so a non-numeric code fails when
            ' the procedure runs and is reported through the Catch.
            pcmdAddParameter.Value = sImportCode
            pcmdAddParameter7.Value = "Location"

            ' These five parameters are marked Output so that the procedure's totals can be read
            ' from their Value after execution.
            pcmdAddParameter2.Direction = ParameterDirection.Output
            pcmdAddParameter3.Direction = ParameterDirection.Output

            pcmdAddParameter4.Direction = ParameterDirection.Output
            pcmdAddParameter5.Direction = ParameterDirection.Output
            pcmdAddParameter6.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, pcmdAddParameter, pcmdAddParameter7, pcmdAddParameter2, pcmdAddParameter3, pcmdAddParameter4, pcmdAddParameter5, pcmdAddParameter6)

            ' Every output value goes through IsDBNumberNull, so a null total reads as 0.
            sDebit = clsExtended.IsDBNumberNull(pcmdAddParameter2.Value)
            sCredit = clsExtended.IsDBNumberNull(pcmdAddParameter3.Value)

            ' sRate, sForexDebit and sForexCredit are overwritten here, replacing any values the
            ' caller passed in.
            sRate = clsExtended.IsDBNumberNull(pcmdAddParameter4.Value)
            sForexDebit = clsExtended.IsDBNumberNull(pcmdAddParameter5.Value)
            sForexCredit = clsExtended.IsDBNumberNull(pcmdAddParameter6.Value)

        Catch ex As Exception
            RetrieveBalance = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Delegates all of the work to SaveSummaryRecord. If an exception escapes, it is reported and
    ''' the function returns its default value, False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sImportCode As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_SaveRecord = SaveSummaryRecord(sImportCode, dgvDetails)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Replaces the country rows stored for an import code. It deletes them, then inserts one row
    ''' per grid line through Finproc_Trx_COAImport_TB_Country_LocationInsert using the
    ''' Fin_CountryCode, Debit and Credit cells.
    ''' </summary>
    Private Sub SaveImportRecord(ByRef sImportCode As String, ByRef dgvDetails As FMerge_DataGridViewEntry)
        Dim pcmdAddParameter As SqlParameter
        Dim pcmdAddParameter2 As SqlParameter
        Dim pcmdAddParameter3 As SqlParameter
        Dim pcmdAddParameter4 As SqlParameter

        pcmdAddParameter = New SqlParameter("@Fin_COA_Import_TB_Code", SqlDbType.Int)

        pcmdAddParameter2 = New SqlParameter("@Fin_CountryCode", SqlDbType.Int)
        pcmdAddParameter3 = New SqlParameter("@Debit", SqlDbType.Decimal)
        pcmdAddParameter4 = New SqlParameter("@Credit", SqlDbType.Decimal)

        Dim i As Integer
        Dim sSQL As String
        Dim sProcName As String

        ' Deleting first means saving twice replaces the rows instead of adding a second copy.
        ' This statement runs outside any transaction started in this method.
        sSQL = "DELETE FROM Trx_COAImport_TB_Country_Location WHERE Fin_COA_Import_TB_Code='" & Replace(sImportCode, "'", "''") & "'"
        clsConnection.gf_ExecuteDataset(sSQL)

        sProcName = "Finproc_Trx_COAImport_TB_Country_LocationInsert"

        pcmdAddParameter.Value = sImportCode
        ' The same four parameter objects are reused for each row. Only their values change, and
        ' the import code is set once before the loop.
        For i = 0 To dgvDetails.Rows.Count - 1
            pcmdAddParameter2.Value = dgvDetails.Rows(i).Cells("Fin_CountryCode").Value
            pcmdAddParameter3.Value = dgvDetails.Rows(i).Cells("Debit").Value
            pcmdAddParameter4.Value = dgvDetails.Rows(i).Cells("Credit").Value
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcName, pcmdAddParameter, pcmdAddParameter2, pcmdAddParameter3, pcmdAddParameter4)
        Next
    End Sub

    ''' <summary>
    ''' Inside a single transaction, it looks up the group, subgroup, entity, period and COA code of
    ''' the summary row. It finds the summary code that matches them and sends a zero-amount
    ''' "Import" update for it. It then runs the segment special-case save and sends one "ImportSeg"
    ''' update per grid row with that row's movement and forex amounts.
    ''' </summary>
    Private Function SaveSummaryRecord(ByRef sImportCode As String, ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Dim pcmdAddParameter As SqlClient.SqlParameter
        Dim pcmdAddParameter2 As SqlClient.SqlParameter
        Dim pcmdAddParameter3 As SqlClient.SqlParameter
        Dim pcmdAddParameter4 As SqlClient.SqlParameter
        Dim pcmdAddParameter5 As SqlClient.SqlParameter
        Dim pcmdAddParameter6 As SqlClient.SqlParameter
        Dim pcmdAddParameter7 As SqlClient.SqlParameter
        Dim pcmdAddParameter8 As SqlClient.SqlParameter
        Dim pcmdAddParameter9 As SqlClient.SqlParameter
        Dim pcmdAddParameter10 As SqlClient.SqlParameter
        Dim pcmdAddParameter11 As SqlClient.SqlParameter
        Dim pcmdAddParameter12 As SqlClient.SqlParameter
        Dim pcmdAddParameter13 As SqlClient.SqlParameter

        Dim dsList As DataSet

        Dim sSQL As String
        Dim sParentSummaryCode As String
        Dim sGroupCode As String, sSubGroupCode As String
        Dim sEntityCode As String, sMFinCOACode As String
        Dim sFinPeriodCode As String

        Dim dSegmentDebit As Double
        Dim dSegmentCredit As Double

        Dim sProcName As String
        Dim i As Integer

        Dim dAmountDebit As Decimal
        Dim dAmountCredit As Decimal

        Try
            dsList = New DataSet
            pcmdAddParameter = New SqlClient.SqlParameter("@Fin_COA_Summary_Code", SqlDbType.Int)
            pcmdAddParameter2 = New SqlClient.SqlParameter("@Fin_CountryCode", SqlDbType.Int)

            pcmdAddParameter3 = New SqlClient.SqlParameter("@Debit", SqlDbType.Float)
            pcmdAddParameter4 = New SqlClient.SqlParameter("@Credit", SqlDbType.Float)

            pcmdAddParameter7 = New SqlClient.SqlParameter("@ImportDebit", SqlDbType.Float)
            pcmdAddParameter8 = New SqlClient.SqlParameter("@ImportCredit", SqlDbType.Float)

            pcmdAddParameter5 = New SqlClient.SqlParameter("@Forex_Rate", SqlDbType.Float)
            pcmdAddParameter6 = New SqlClient.SqlParameter("@Forex_Debit", SqlDbType.Float)
            pcmdAddParameter9 = New SqlClient.SqlParameter("@Forex_Credit", SqlDbType.Float)

            pcmdAddParameter10 = New SqlClient.SqlParameter("@Forex_ImportRate", SqlDbType.Float)
            pcmdAddParameter11 = New SqlClient.SqlParameter("@Forex_ImportDebit", SqlDbType.Float)
            pcmdAddParameter12 = New SqlClient.SqlParameter("@Forex_ImportCredit", SqlDbType.Float)

            pcmdAddParameter13 = New SqlClient.SqlParameter("@Status", SqlDbType.NVarChar, 10)

            sGroupCode = ""
            sSubGroupCode = ""
            sEntityCode = ""
            sMFinCOACode = ""
            sFinPeriodCode = ""
            sParentSummaryCode = ""
            ' Every database call from here to gf_CommitTrans belongs to one transaction, and the
            ' Catch rolls all of them back together.
            clsConnection.gf_BeginTrans()
            'Select Parent Group And SubGroup
            sSQL = "SELECT GroupCode, SubGroupCode, EntityCode, Fin_COA_Code,Fin_Period_Code FROM Trx_COA_Summary WITH (NOLOCK) WHERE Fin_COA_Summary_Code='" & Replace(sImportCode, "'", "''") & "'"
            dsList = clsConnection.gf_ExecuteDataset(sSQL)

            With dsList.Tables(0)
                ' When no summary row matches, the five codes stay empty strings, and the lookup
                ' below then runs with empty values.
                If .Rows.Count > 0 Then
                    sGroupCode = clsExtended.IsDBStrNull(.Rows(0).Item("GroupCode"))
                    sSubGroupCode = clsExtended.IsDBStrNull(.Rows(0).Item("SubGroupCode"))
                    sEntityCode = clsExtended.IsDBStrNull(.Rows(0).Item("EntityCode"))
                    sFinPeriodCode = clsExtended.IsDBStrNull(.Rows(0).Item("Fin_Period_Code"))
                    sMFinCOACode = clsExtended.IsDBStrNull(.Rows(0).Item("Fin_COA_Code"))
                End If
            End With

            dsList.Dispose()

            'Select Parent Summary Code
            sSQL = "SELECT Fin_COA_Summary_Code FROM Trx_COA_Summary WITH (NOLOCK) WHERE " & _
                   "GroupCode='" & Replace(sGroupCode, "'", "''") & "' AND ISNULL(SubGroupCode,0)=ISNULL('" & Replace(sSubGroupCode, "'", "''") & "',0)" & _
                   " AND ISNULL(EntityCode,0)=ISNULL('" & Replace(sEntityCode, "'", "''") & "', 0)" & _
                   " AND Fin_Period_Code='" & Replace(sFinPeriodCode, "'", "''") & "'" & _
                   " AND Fin_COA_Code='" & Replace(sMFinCOACode, "'", "''") & "'"

            ' The first matching row supplies the summary code used for every update that follows.
            ' If nothing matches, sParentSummaryCode stays "".
            dsList = clsConnection.gf_ExecuteDataset(sSQL)

            With dsList.Tables(0)
                If .Rows.Count > 0 Then
                    sParentSummaryCode = CStr(.Rows(0).Item("Fin_COA_Summary_Code"))
                End If
            End With

            sProcName = "Finproc_Trx_COA_Summary_CountryLocationUpdate"

            ' The first update carries zero debit, credit and import amounts with status "Import",
            ' and it sends no country code parameter.
            pcmdAddParameter.Value = sParentSummaryCode
            pcmdAddParameter3.Value = 0
            pcmdAddParameter4.Value = 0

            pcmdAddParameter7.Value = 0
            pcmdAddParameter8.Value = 0

            pcmdAddParameter11.Value = 0
            pcmdAddParameter12.Value = 0

            pcmdAddParameter13.Value = "Import"

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_COA_Summary_CountryLocationUpdate", pcmdAddParameter, pcmdAddParameter3, pcmdAddParameter4, pcmdAddParameter5, pcmdAddParameter7, pcmdAddParameter8, pcmdAddParameter10, pcmdAddParameter11, pcmdAddParameter12, pcmdAddParameter6, pcmdAddParameter9, pcmdAddParameter13)

            ' Every per-row call in the loop below sends status "ImportSeg".
            pcmdAddParameter13.Value = "ImportSeg"

            ' Whatever values dSegmentDebit and dSegmentCredit hold after this call are added only
            ' to the first row's forex import amounts, because both are reset to zero at the end
            ' of each loop pass.
            pclsTrxCOAImportTBIndustries.gf_SpecialCaseSave(sImportCode, dgvDetails, dSegmentDebit, dSegmentCredit)

            For i = 0 To dgvDetails.Rows.Count - 1

                ' A positive rise in debit is sent as ImportDebit, and a fall is sent as
                ' ImportCredit. For example, Debit 500 with VDebit 200 gives ImportDebit 300 and
                ' ImportCredit 0, while Debit 100 with VDebit 250 gives ImportDebit 0 and
                ' ImportCredit 150.
                dAmountDebit = CDbl(dgvDetails.Rows(i).Cells("Debit").Value) - CDbl(dgvDetails.Rows(i).Cells("VDebit").Value)
                If dAmountDebit > 0 Then
                    pcmdAddParameter7.Value = dAmountDebit
                    pcmdAddParameter8.Value = 0
                Else
                    pcmdAddParameter7.Value = 0
                    pcmdAddParameter8.Value = dAmountDebit * -1
                End If

                ' Credit movement is added to the debit result with the sides reversed: a rise
                ' adds to ImportCredit and a fall adds to ImportDebit. Continuing the first
                ' example, Credit 100 with VCredit 250 is a fall of 150, so ImportDebit becomes
                ' 300 + 150 = 450 and ImportCredit stays 0.
                dAmountCredit = CDbl(dgvDetails.Rows(i).Cells("Credit").Value) - CDbl(dgvDetails.Rows(i).Cells("VCredit").Value)
                If dAmountCredit > 0 Then
                    pcmdAddParameter7.Value = pcmdAddParameter7.Value + 0
                    pcmdAddParameter8.Value = pcmdAddParameter8.Value + dAmountCredit
                Else
                    pcmdAddParameter7.Value = pcmdAddParameter7.Value + dAmountCredit * -1
                    pcmdAddParameter8.Value = pcmdAddParameter8.Value + 0
                End If

                pcmdAddParameter10.Value = dgvDetails.Rows(i).Cells("Forex Rate").Value

                ' Each forex import amount is the import amount times the row's rate plus the
                ' segment amount, rounded to a whole number with halves away from zero. For
                ' example, 450 × 1.5 = 675 stays 675, while 25 × 0.5 = 12.5 becomes 13.
                pcmdAddParameter11.Value = Math.Round((pcmdAddParameter7.Value * pcmdAddParameter10.Value) + dSegmentDebit, 0, MidpointRounding.AwayFromZero)
                pcmdAddParameter12.Value = Math.Round((pcmdAddParameter8.Value * pcmdAddParameter10.Value) + dSegmentCredit, 0, MidpointRounding.AwayFromZero)

                pcmdAddParameter2.Value = dgvDetails.Rows(i).Cells("Fin_CountryCode").Value
                pcmdAddParameter10.Value = dgvDetails.Rows(i).Cells("Forex Rate").Value

                ' The country code is the extra last parameter that separates these per-row
                ' updates from the summary-level "Import" call.
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, pcmdAddParameter, pcmdAddParameter3, pcmdAddParameter4, pcmdAddParameter5, pcmdAddParameter7, pcmdAddParameter8, pcmdAddParameter10, pcmdAddParameter11, pcmdAddParameter12, pcmdAddParameter6, pcmdAddParameter9, pcmdAddParameter13, pcmdAddParameter2)

                ' Clears the segment amounts so that only the first country row includes them.
                dSegmentDebit = 0
                dSegmentCredit = 0


            Next

            ' Commits only after every row has been sent. The method returns True only on this
            ' path.
            clsConnection.gf_CommitTrans()
            SaveSummaryRecord = True

        Catch ex As Exception
            ' Undoes the summary update and every row update already sent in this save, then
            ' reports the error and returns False.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            SaveSummaryRecord = False
        End Try
    End Function
End Class
