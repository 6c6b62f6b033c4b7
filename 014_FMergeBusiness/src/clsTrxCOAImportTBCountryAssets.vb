''' <summary>
''' Imports a trial balance split by country for the assets segment: it loads a COA summary's
''' countries into an editable grid, reads the stored balance totals, checks that the grid nets to
''' those totals, and writes per-country movements back. gf_RetrieveRecord picks a query, grid build
''' or stored-procedure read by a type string, and gf_SaveRecord hands the grid to
''' SaveSummaryRecord. The grid that RetrieveCountry builds is the shared state. gf_Validate and the
''' save code read its cells by column name (Debit, Credit, VDebit, VCredit, Forex Rate,
''' Fin_CountryCode and the forex columns), so the Country retrieval has to run before either of
''' them. The industries helper held in a field supplies segment retrieval and a special-case save
''' step.
''' </summary>
Public Class clsTrxCOAImportTBCountryAssets
    Inherits clsData
    ''' <summary>
    ''' Helper whose Segmentretrieve supplies RetrieveCountry's return value and whose
    ''' gf_SpecialCaseSave runs inside SaveSummaryRecord's transaction, before the per-country
    ''' updates.
    ''' </summary>
    Dim pclsTrxCOAImportTBIndustries As New clsTrxCOAImportTBIndustries

    ''' <summary>
    ''' The parameterless overrides have empty bodies, so they return False or Nothing; the work is
    ''' done by the overloads that take arguments.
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
    ''' Returns False when the code or description is empty, when the grid's debit minus credit
    ''' differs from sDebit minus sCredit, or when anything throws. An empty code or description
    ''' gives False without a message and does not skip the grid check, so a balance mismatch still
    ''' shows its message.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sCode As String, ByRef sDesc As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef sDebit As String, ByRef sCredit As String, ByRef sFDebit As String, ByRef sFCredit As String) As Boolean
        Try
            gf_Validate = True
            Dim i As Integer
            Dim dblTotalDebit As Decimal
            Dim dblValueDebit As Decimal
            Dim dblTotalCredit As Decimal
            Dim dblValueCredit As Decimal
            Dim dblTotalForexDebit As Decimal
            Dim dblValueForexDebit As Decimal
            Dim dblTotalForexCredit As Decimal
            Dim dblValueForexCredit As Decimal
            If sCode = "" Then
                gf_Validate = False
            ElseIf sDesc = "" Then
                gf_Validate = False
            End If

            ' Sums the four amount columns over every grid row. Each cell is converted implicitly
            ' to Decimal, so the "0.00" strings that RetrieveCountry seeds count as zero and a
            ' non-numeric cell throws into the Catch.
            With dgvDetails
                For i = 0 To .Rows.Count - 1
                    dblValueDebit = .Rows(i).Cells("Debit").Value
                    dblTotalDebit = dblTotalDebit + dblValueDebit
                    dblValueCredit = .Rows(i).Cells("Credit").Value
                    dblTotalCredit = dblTotalCredit + dblValueCredit

                    dblValueForexDebit = .Rows(i).Cells("Forex Debit").Value
                    dblTotalForexDebit = dblTotalForexDebit + dblValueForexDebit
                    dblValueForexCredit = .Rows(i).Cells("Forex Credit").Value
                    dblTotalForexCredit = dblTotalForexCredit + dblValueForexCredit
                Next
            End With

            ' The grid's net (debit − credit) must exactly equal the stored net, with no
            ' tolerance. Example: a grid of 1,000 / 400 nets 600, so stored totals of 900 / 300
            ' pass. The string arguments are converted to Decimal.
            If (dblTotalDebit - dblTotalCredit) <> CDec(sDebit) - CDec(sCredit) Then
                ' Shows the InvalidDebitAmount message through the shared error handler, then
                ' returns at once with False.
                gclsError.gf_ErrorHandler("InvalidDebitAmount", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                gf_Validate = False
                Exit Function
            End If

            gf_Validate = gf_Validate
        Catch ex As Exception
            ' Any exception, such as a cell or an sDebit/sCredit string that cannot convert, ends
            ' here as False and is reported without rethrowing.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Picks one retrieval by sType. Main returns the summary's COA code and description. Country
    ''' rebuilds dgvDetails and returns Segmentretrieve's dataset. Balance writes totals into
    ''' sDebit, sCredit, sRate, sForexDebit and sForexCredit and leaves the result Nothing. Any
    ''' other sType, or an exception, also gives Nothing. sImportCode is used as the summary code in
    ''' the first two cases and as the import TB code in the third.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sImportCode As String, ByRef sType As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef sDebit As String, ByRef sCredit As String, ByRef FinCOACode As String, ByRef FinPeriodCode As String, Optional ByRef subEntityCode As String = "", Optional ByRef sRate As Double = 0.0, Optional ByRef TBType As String = "", Optional ByRef sForexDebit As Double = 0.0, Optional ByRef sForexCredit As Double = 0.0) As System.Data.DataSet
        Try
            Select Case sType
                Case "Main"
                    gf_RetrieveRecord = RetrieveMain(sImportCode)
                Case "Country"
                    gf_RetrieveRecord = RetrieveCountry(sImportCode, dgvDetails, subEntityCode, FinCOACode, FinPeriodCode, sRate, TBType)
                Case "Balance"
                    Call RetrieveBalance(sImportCode, sDebit, sCredit, subEntityCode, FinCOACode, FinPeriodCode, sRate, sForexDebit, sForexCredit)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    Private Function RetrieveMain(ByRef sImportCode As String) As DataSet
        Dim DataSet As DataSet
        Try
            ' Joins the summary row to its level-four COA entries. The code is embedded as a SQL
            ' string literal with single quotes doubled; on error the method reports and returns
            ' Nothing.
            Dim sSQL As String = "SELECT M_COA_LevelFour.COA_Code, M_COA_LevelFour.Description " & _
                                 "FROM Trx_COA_Summary WITH (NOLOCK) INNER JOIN " & _
                                 "M_COA_LevelFour WITH (NOLOCK) ON Trx_COA_Summary.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " & _
                                 "WHERE Trx_COA_Summary.Fin_COA_Summary_Code = '" & Replace(sImportCode, "'", "''") & "' "

            DataSet = clsConnection.gf_ExecuteDataset(sSQL)

            Return DataSet
        Catch ex As Exception
            RetrieveMain = Nothing
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds dgvDetails for the summary: it binds the distinct countries recorded for it,
    ''' appends the entry columns, seeds every row with zeros and the given rate, then returns the
    ''' helper's segment dataset for the ASS segment with the same keys. On error it reports and
    ''' returns Nothing, leaving the grid in whatever state it had reached.
    ''' </summary>
    Private Function RetrieveCountry(ByRef sImportCode As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef SubEntityCode As String, ByRef FinCOACode As String, ByRef FinPeriodCode As String, ByRef sRate As Double, Optional ByRef TBType As String = "") As DataSet
        Try
            Dim DataSet As DataSet
            Dim sSQL As String = "SELECT DISTINCT Trx_COA_Summary_Country_Assets.Fin_CountryCode, M_Country.Description " & _
                                 "FROM Trx_COA_Summary_Country_Assets WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) " & _
                                 "On Trx_COA_Summary_Country_Assets.Fin_CountryCode = M_Country.Fin_CountryCode " & _
                                 "Where Trx_COA_Summary_Country_Assets.Fin_COA_Summary_Code='" & Replace(sImportCode, "'", "''") & "'"

            DataSet = clsConnection.gf_ExecuteDataset(sSQL)
            ' Binding first puts the two query columns, Fin_CountryCode and Description, ahead of
            ' the unbound columns added below.
            dgvDetails.DataSource = DataSet.Tables(0)
            dgvDetails.Refresh()

            With dgvDetails
                ' Nine unbound number-box columns. Name is what the other methods look up and
                ' HeaderText is only the caption, so the column named Forex Debit is captioned
                ' Debit while the one named Debit is captioned Current TB Debit. Changing a Name
                ' breaks the cell lookups in gf_Validate and SaveSummaryRecord.
                Dim ColumnCredit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                Dim ColumnDebit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                Dim ColumnRate As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                Dim ColumnForexDebit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                Dim ColumnForexCredit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                Dim ColumnVCredit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                Dim ColumnVDebit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                Dim ColumnVForexDebit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                Dim ColumnVForexCredit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox

                ColumnCredit.HeaderText = "Current TB Credit"
                ColumnCredit.Name = "Credit"
                ColumnCredit.ReadOnly = False

                ColumnDebit.HeaderText = "Current TB Debit"
                ColumnDebit.Name = "Debit"
                ColumnDebit.ReadOnly = False

                ColumnRate.HeaderText = "Exchange Rate"
                ColumnRate.Name = "Forex Rate"
                ColumnRate.ReadOnly = True

                ColumnForexDebit.HeaderText = "Debit"
                ColumnForexDebit.Name = "Forex Debit"
                ColumnForexDebit.ReadOnly = False

                ColumnForexCredit.HeaderText = "Credit"
                ColumnForexCredit.Name = "Forex Credit"
                ColumnForexCredit.ReadOnly = False

                ColumnVCredit.HeaderText = "Previous TB Credit"
                ColumnVCredit.Name = "VCredit"
                ColumnVCredit.ReadOnly = True

                ColumnVDebit.HeaderText = "Previous TB Debit"
                ColumnVDebit.Name = "VDebit"
                ColumnVDebit.ReadOnly = True

                ColumnVForexDebit.HeaderText = "VForex Debit"
                ColumnVForexDebit.Name = "VForexDebit"
                ColumnVForexDebit.ReadOnly = True
                ColumnVForexCredit.HeaderText = "VForex Credit"
                ColumnVForexCredit.Name = "VForexCredit"
                ColumnVForexCredit.ReadOnly = True

                ' The order of Add sets the on-screen order: previous debit and credit, current
                ' debit and credit, rate, forex debit and credit, then the two previous-forex
                ' columns that are hidden below.
                .Columns.Add(ColumnVDebit)
                .Columns.Add(ColumnVCredit)

                .Columns.Add(ColumnDebit)
                .Columns.Add(ColumnCredit)
                .Columns.Add(ColumnRate)
                .Columns.Add(ColumnForexDebit)
                .Columns.Add(ColumnForexCredit)
                .Columns.Add(ColumnVForexDebit)
                .Columns.Add(ColumnVForexCredit)
            End With

            ' Grid-level ReadOnly is off so the per-column flags decide editing: current and forex
            ' amounts can be edited, while previous amounts, the rate and the country description
            ' cannot.
            dgvDetails.ReadOnly = False
            ' The country code stays in the grid but hidden, because SaveSummaryRecord reads it
            ' from each row as the country key.
            dgvDetails.Columns("Fin_CountryCode").Visible = False
            dgvDetails.Columns("Description").ReadOnly = True
            dgvDetails.Columns("Description").HeaderText = "Country"
            dgvDetails.Columns("VForexDebit").Visible = False
            dgvDetails.Columns("VForexCredit").Visible = False

            With dgvDetails
                ' Every row starts at zero. With VDebit and VCredit at 0, the movement
                ' SaveSummaryRecord computes for a row equals the amount entered. The rate is
                ' formatted with FinmergeExRateDecimalFormat and passed through
                ' gf_NumBoxFormatNumber so it matches the number-box cells.
                For i As Integer = 0 To .Rows.Count - 1
                    dgvDetails.Rows(i).Cells("Debit").Value = "0.00"
                    dgvDetails.Rows(i).Cells("Credit").Value = "0.00"
                    dgvDetails.Rows(i).Cells("Forex Rate").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(sRate, FinmergeExRateDecimalFormat))
                    dgvDetails.Rows(i).Cells("Forex Debit").Value = "0.00"
                    dgvDetails.Rows(i).Cells("Forex Credit").Value = "0.00"
                    dgvDetails.Rows(i).Cells("VDebit").Value = 0
                    dgvDetails.Rows(i).Cells("VCredit").Value = 0
                    dgvDetails.Rows(i).Cells("VForexDebit").Value = 0
                    dgvDetails.Rows(i).Cells("VForexCredit").Value = 0
                Next
            End With

            ' The method's result comes from the helper, not from the country query; the country
            ' dataset lives on only as the grid's data source.
            Return pclsTrxCOAImportTBIndustries.Segmentretrieve(sImportCode, SubEntityCode, FinCOACode, FinPeriodCode, "ASS", TBType)
        Catch ex As Exception
            RetrieveCountry = Nothing
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Calls Movement_COAImport_Balance with the import code and segment type Assets, and copies
    ''' five totals from output parameters into the ByRef arguments. Returns True on success, or
    ''' False after reporting an error.
    ''' </summary>
    Private Function RetrieveBalance(ByRef sImportCode As String, ByRef sDebit As String, ByRef sCredit As String, ByRef sEntityCode As String, ByRef FinCOACode As String, ByRef FinPeriodCode As String, Optional ByRef sRate As Double = 0.0, Optional ByRef sForexDebit As Double = 0.0, Optional ByRef sForexCredit As Double = 0.0) As Boolean
        Try
            Dim prmImportCode As New SqlClient.SqlParameter("@Fin_COA_Import_TB_Code", SqlDbType.Int)
            Dim prmType As New SqlClient.SqlParameter("@SegmentType", SqlDbType.NVarChar)
            Dim prmTDebit As New SqlClient.SqlParameter("@Total_Debit", SqlDbType.Float)
            Dim prmTCredit As New SqlClient.SqlParameter("@Total_Credit", SqlDbType.Float)
            Dim prmRate As New SqlClient.SqlParameter("@Total_Rate", SqlDbType.Float)
            Dim prmForexDebit As New SqlClient.SqlParameter("@Total_ForexDebit", SqlDbType.Float)
            Dim prmForexCredit As New SqlClient.SqlParameter("@Total_ForexCredit", SqlDbType.Float)

            RetrieveBalance = True

            Dim sSQL As String = "Movement_COAImport_Balance"

            ' sImportCode is a string given to an Int parameter, so it must be numeric text for
            ' the value to convert when the command runs.
            prmImportCode.Value = sImportCode
            prmType.Value = "Assets"
            ' Only the import code and the type are inputs; the five totals come back as output
            ' Float values.
            prmTDebit.Direction = ParameterDirection.Output
            prmTCredit.Direction = ParameterDirection.Output
            prmRate.Direction = ParameterDirection.Output
            prmForexDebit.Direction = ParameterDirection.Output
            prmForexCredit.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, prmImportCode, prmType, prmTDebit, prmTCredit, prmRate, prmForexDebit, prmForexCredit)

            ' Every total passes through IsDBNumberNull, so a null total reads as 0.
            sDebit = clsExtended.IsDBNumberNull(prmTDebit.Value)
            sCredit = clsExtended.IsDBNumberNull(prmTCredit.Value)
            sRate = clsExtended.IsDBNumberNull(prmRate.Value)
            sForexDebit = clsExtended.IsDBNumberNull(prmForexDebit.Value)
            sForexCredit = clsExtended.IsDBNumberNull(prmForexCredit.Value)
        Catch ex As Exception
            RetrieveBalance = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Hands the grid to SaveSummaryRecord, which manages its own transaction and error reporting.
    ''' This Catch only reports errors raised outside it, and in that case the result stays False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sImportCode As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_SaveRecord = SaveSummaryRecord(sImportCode, dgvDetails)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Replaces an import's country-asset rows: it deletes every row for the import code, then
    ''' calls the insert procedure once per grid row with that row's country, debit and credit. The
    ''' same parameter objects are reused on each pass, with only the row values changing. There is
    ''' no Catch here, so errors go up to the caller.
    ''' </summary>
    Private Sub SaveImportRecord(ByRef sImportCode As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry)
        Dim prmImportCode As New SqlClient.SqlParameter("@Fin_COA_Import_TB_Code", SqlDbType.Int)
        Dim prmCountryCode As New SqlClient.SqlParameter("@Fin_CountryCode", SqlDbType.Int)
        Dim prmDebit As New SqlClient.SqlParameter("@Debit", SqlDbType.Decimal)
        Dim prmCredit As New SqlClient.SqlParameter("@Credit", SqlDbType.Decimal)

        Dim strDeleteSQL As String = "DELETE FROM Trx_COAImport_TB_Country_Assets WHERE Fin_COA_Import_TB_Code ='" & Replace(sImportCode, "'", "''") & "'"
        Dim strProcedureName As String
        Dim i As Integer

        ' The delete statement runs through gf_ExecuteDataset and its result is discarded.
        Call clsConnection.gf_ExecuteDataset(strDeleteSQL)

        strProcedureName = "Finproc_Trx_COAImport_TB_Country_AssetsInsert"

        prmImportCode.Value = sImportCode

        For i = 0 To dgvDetails.Rows.Count - 1
            prmCountryCode.Value = dgvDetails.Rows(i).Cells("Fin_CountryCode").Value
            prmDebit.Value = dgvDetails.Rows(i).Cells("Debit").Value
            prmCredit.Value = dgvDetails.Rows(i).Cells("Credit").Value
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProcedureName, prmImportCode, prmCountryCode, prmDebit, prmCredit)
        Next

    End Sub

    ''' <summary>
    ''' Writes per-country asset movements in one transaction. It finds the summary code that shares
    ''' the import's group, subgroup, entity, period and COA, zeroes that summary under status
    ''' Import, runs the helper's special-case save, then sends one ImportSeg update per grid row.
    ''' Any exception rolls the whole transaction back and returns False.
    ''' </summary>
    Private Function SaveSummaryRecord(ByRef sImportCode As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim DS As New DataSet

            Dim prmSumCode As New SqlClient.SqlParameter("@Fin_COA_Summary_Code", SqlDbType.Int)
            Dim prmCountryCode As New SqlClient.SqlParameter("@Fin_CountryCode", SqlDbType.Int)
            Dim prmDebit As New SqlClient.SqlParameter("@Debit", SqlDbType.Float)
            Dim prmCredit As New SqlClient.SqlParameter("@Credit", SqlDbType.Float)
            Dim prmImportDebit As New SqlClient.SqlParameter("@ImportDebit", SqlDbType.Float)
            Dim prmImportCredit As New SqlClient.SqlParameter("@ImportCredit", SqlDbType.Float)
            Dim prmFRate As New SqlClient.SqlParameter("@Forex_Rate", SqlDbType.Float)
            Dim prmFDebit As New SqlClient.SqlParameter("@Forex_Debit", SqlDbType.Float)
            Dim prmFCredit As New SqlClient.SqlParameter("@Forex_Credit", SqlDbType.Float)
            Dim prmFImportRate As New SqlClient.SqlParameter("@Forex_ImportRate", SqlDbType.Float)
            Dim prmFImportDebit As New SqlClient.SqlParameter("@Forex_ImportDebit", SqlDbType.Float)
            Dim prmFImportCredit As New SqlClient.SqlParameter("@Forex_ImportCredit", SqlDbType.Float)
            Dim prmStatus As New SqlClient.SqlParameter("@Status", SqlDbType.NVarChar, 10)

            Dim sGroupCode As String = ""
            Dim sSubGroupCode As String = ""
            Dim sEntityCode As String = ""
            Dim sFinCOACode As String = ""
            Dim sFinPeriodCode As String = ""
            Dim sFinCOASummary As String = ""
            Dim sSQL As String
            Dim i As Integer
            Dim dblValueDebit As Decimal
            Dim dblValueCredit As Decimal
            Dim strStoredProcedure As String
            Dim dblImportTotalD As Double
            Dim dblImportTotalC As Double

            ' Everything from here up to gf_CommitTrans, including gf_SpecialCaseSave, runs inside
            ' this transaction.
            clsConnection.gf_BeginTrans()

            'retrieve COA Summary Code
            sSQL = "SELECT GroupCode, SubGroupCode, EntityCode, Fin_COA_Code,Fin_Period_Code " & _
                   "FROM Trx_COA_Summary WITH (NOLOCK) WHERE Fin_COA_Summary_Code='" & Replace(sImportCode, "'", "''") & "'"
            DS = clsConnection.gf_ExecuteDataset(sSQL)
            With DS.Tables(0)
                If .Rows.Count > 0 Then
                    sGroupCode = clsExtended.IsDBStrNull(.Rows(0).Item("GroupCode"))
                    sSubGroupCode = clsExtended.IsDBStrNull(.Rows(0).Item("SubGroupCode"))
                    sEntityCode = clsExtended.IsDBStrNull(.Rows(0).Item("EntityCode"))
                    sFinPeriodCode = clsExtended.IsDBStrNull(.Rows(0).Item("Fin_Period_Code"))
                    sFinCOACode = clsExtended.IsDBStrNull(.Rows(0).Item("Fin_COA_Code"))
                End If
            End With
            DS.Dispose()

            ' Looks up the summary code again by its five keys. A null SubGroupCode or EntityCode
            ' in the table is compared as 0 through ISNULL, and if several rows match only the
            ' first one returned is used.
            sSQL = "SELECT Fin_COA_Summary_Code FROM Trx_COA_Summary WITH (NOLOCK) WHERE GroupCode='" & Replace(sGroupCode, "'", "''") & "' AND " & _
                   "ISNULL(SubGroupCode,0)=ISNULL('" & Replace(sSubGroupCode, "'", "''") & "',0) AND ISNULL(EntityCode,0)=ISNULL('" & Replace(sEntityCode, "'", "''") & "', 0) " & _
                   "AND Fin_Period_Code='" & Replace(sFinPeriodCode, "'", "''") & "' AND Fin_COA_Code='" & Replace(sFinCOACode, "'", "''") & "'"
            DS = clsConnection.gf_ExecuteDataset(sSQL)
            With DS.Tables(0)
                If .Rows.Count > 0 Then
                    sFinCOASummary = .Rows(0).Item("Fin_COA_Summary_Code")
                End If
            End With

            strStoredProcedure = "Finproc_Trx_COA_Summary_CountryAssetsUpdate"

            ' Reset the amounts to zero
            prmSumCode.Value = sFinCOASummary
            prmDebit.Value = 0
            prmCredit.Value = 0
            prmImportDebit.Value = 0
            prmImportCredit.Value = 0
            prmFImportDebit.Value = 0
            prmFImportCredit.Value = 0
            prmStatus.Value = "Import"

            ' Unlike the per-row calls below, this call sends no country code.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_COA_Summary_CountryAssetsUpdate", prmSumCode, prmDebit, prmCredit, prmFRate, _
                                                        prmImportDebit, prmImportCredit, prmFImportRate, _
                                                        prmFImportDebit, prmFImportCredit, prmFDebit, prmFCredit, prmStatus)

            ' Status stays ImportSeg for every per-country call in the loop.
            prmStatus.Value = "ImportSeg"

            ' The two totals go in ByRef starting at 0. Whatever gf_SpecialCaseSave writes into
            ' them feeds only the first row's forex amounts, because both totals are reset to 0
            ' after each row.
            Call pclsTrxCOAImportTBIndustries.gf_SpecialCaseSave(sImportCode, dgvDetails, dblImportTotalC, dblImportTotalD)

            For i = 0 To dgvDetails.Rows.Count - 1
                ' The debit movement is current minus previous. A positive change becomes the
                ' import debit; a zero or negative change goes, negated, to the import credit.
                ' Example: Debit 500 and VDebit 200 give an import debit of 300 and an import
                ' credit of 0.
                dblValueDebit = CDbl(dgvDetails.Rows(i).Cells("Debit").Value) - CDbl(dgvDetails.Rows(i).Cells("VDebit").Value)
                If dblValueDebit > 0 Then
                    prmImportDebit.Value = dblValueDebit
                    prmImportCredit.Value = 0
                Else
                    prmImportDebit.Value = 0
                    prmImportCredit.Value = dblValueDebit * -1
                End If

                ' The credit movement is folded into the same pair the other way round: a positive
                ' change adds to the import credit, and a zero or negative change adds its
                ' absolute value to the import debit. Continuing the example, Credit 100 and
                ' VCredit 250 give −150, which adds 150, so the import debit becomes 450 and the
                ' import credit stays 0.
                dblValueCredit = CDbl(dgvDetails.Rows(i).Cells("Credit").Value) - CDbl(dgvDetails.Rows(i).Cells("VCredit").Value)
                If dblValueCredit > 0 Then
                    prmImportDebit.Value = prmImportDebit.Value + 0
                    prmImportCredit.Value = prmImportCredit.Value + dblValueCredit
                Else
                    prmImportDebit.Value = prmImportDebit.Value + (dblValueCredit * -1)
                    prmImportCredit.Value = prmImportCredit.Value + 0
                End If

                prmFImportRate.Value = dgvDetails.Rows(i).Cells("Forex Rate").Value
                ' Forex amounts are the import amounts times the row's rate, plus the special-case
                ' totals on the first row only, rounded to whole units with halves away from zero.
                ' At a rate of 1.25 with no special totals, 450 gives 562.5, which rounds to 563.
                prmFImportDebit.Value = Math.Round(((prmImportDebit.Value * prmFImportRate.Value) + dblImportTotalC), 0, MidpointRounding.AwayFromZero)
                prmFImportCredit.Value = Math.Round(((prmImportCredit.Value * prmFImportRate.Value) + dblImportTotalD), 0, MidpointRounding.AwayFromZero)

                ' The hidden Fin_CountryCode cell is sent as the country key for this row's
                ' update.
                prmCountryCode.Value = dgvDetails.Rows(i).Cells("Fin_CountryCode").Value
                prmFImportRate.Value = dgvDetails.Rows(i).Cells("Forex Rate").Value

                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, prmSumCode, prmDebit, prmCredit, prmFRate, _
                                                        prmImportDebit, prmImportCredit, prmFImportRate, _
                                                        prmFImportDebit, prmFImportCredit, prmFDebit, prmFCredit, prmStatus, prmCountryCode)
                dblImportTotalC = 0
                dblImportTotalD = 0
            Next
            ' The commit comes only after every row has been sent, so the zeroing, the
            ' special-case save and the country updates are committed together.
            clsConnection.gf_CommitTrans()
            Return True
        Catch ex As Exception
            ' Rolls back the transaction begun above so that nothing from this call is committed,
            ' then reports the error and returns False.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function
End Class
