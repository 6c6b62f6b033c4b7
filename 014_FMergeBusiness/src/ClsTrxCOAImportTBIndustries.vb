' Loads, lays out, checks and saves trial-balance import amounts split by industry for one
' chart-of-accounts summary record. gf_RetrieveRecord dispatches on a type string: it can read the
' account code and description, build the industry grid and fetch segmentation data, or fetch
' balance totals through ByRef outputs. RetrieveCountry creates the grid columns by name ("Debit",
' "Credit", "VDebit", "VCredit", "Forex Rate", "Forex Debit", "Forex Credit"). gf_Validate and the
' save path read those columns, so the grid must be built by that method first. gf_SaveRecord runs
' SaveSummaryRecord in one database transaction. That method first takes a rounding carry from
' gf_SpecialCaseSave, then posts each industry's net movement.
Imports System.Data.SqlClient
Imports System.Math
Public Class clsTrxCOAImportTBIndustries
    Inherits clsData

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
    ''' Sums the four amount columns over every grid row. Only the debit-minus-credit net is
    ''' compared with the header net. Example: grid debits 300 and credits 100 give 200, and header
    ''' "500" and "300" also give 200, so the check passes. An empty code or description still runs
    ''' the sum and can raise the amount message, but the result stays False. A non-numeric header
    ''' string makes CDec throw, which the catch turns into False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sCode As String, ByRef sDesc As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef sDebit As String, ByRef sCredit As String, ByRef sFDebit As String, ByRef sFCredit As String) As Boolean
        Try
            gf_Validate = True
            If sCode = "" Then
                gf_Validate = False
            ElseIf sDesc = "" Then
                gf_Validate = False

            End If

            Dim i As Integer
            Dim dDebit, dCredit, dFDebit, dFCredit As Decimal
            With dgvDetails
                For i = 0 To .Rows.Count - 1
                    ' These column names must match the Name values RetrieveCountry gives the
                    ' number columns, or the lookup throws and validation returns False.
                    dDebit = dDebit + .Rows(i).Cells("Debit").Value
                    dCredit = dCredit + .Rows(i).Cells("Credit").Value
                    dFDebit = dFDebit + .Rows(i).Cells("Forex Debit").Value
                    dFCredit = dFCredit + .Rows(i).Cells("Forex Credit").Value
                Next
            End With
            ' Only the net is compared, so grid 500/300 against header 200/0 also passes.
            If dDebit - dCredit <> CDec(sDebit) - CDec(sCredit) Then
                gf_Validate = False
                gclsError.gf_ErrorHandler("InvalidDebitAmount", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            End If
            gf_Validate = gf_Validate
        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Each case returns something different. "Main" and "Country" return a DataSet. "Balance"
    ''' returns Nothing and hands its figures back through sDebit, sCredit, sRate, sForexDebit and
    ''' sForexCredit. An unrecognised sType also returns Nothing.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sImportCode As String, ByRef sType As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef sDebit As String, ByRef sCredit As String, ByRef FinCOACode As String, _
    ByRef FinPeriodCode As String, Optional ByRef subEntityCode As String = "", Optional ByRef sRate As Double = 0, Optional ByRef TBType As String = "", Optional ByRef sForexDebit As Double = 0, _
    Optional ByRef sForexCredit As Double = 0) As DataSet
        Try
            Select Case sType
                Case "Main"
                    gf_RetrieveRecord = RetrieveMain(sImportCode)
                Case "Country"
                    gf_RetrieveRecord = RetrieveCountry(sImportCode, subEntityCode, dgvDetails, FinCOACode, FinPeriodCode, sRate, TBType)
                Case "Balance"
                    Call RetrieveBalance(sImportCode, sDebit, sCredit, subEntityCode, FinCOACode, FinPeriodCode, sRate, sForexDebit, sForexCredit)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, turning O'Neil
    ''' into O''Neil. Nothing becomes an empty string.
    ''' </summary>
    Private Shared Function SqlText(ByVal sValue As String) As String
        If sValue Is Nothing Then Return ""
        Return sValue.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Joins the summary row to its level-four account by the parameterised summary code and
    ''' returns that account's code and description. Returns Nothing if the query throws.
    ''' </summary>
    Private Function RetrieveMain(ByRef sImportCode As String) As DataSet
        Try
            Dim sSQL As String
            Dim prmImportCode As New SqlParameter("@Fin_COA_Summary_Code", SqlDbType.NVarChar, 20)
            prmImportCode.Value = sImportCode
            sSQL = "SELECT M_COA_LevelFour.COA_Code, M_COA_LevelFour.Description FROM " & _
                    "Trx_COA_Summary WITH (NOLOCK) INNER JOIN " & _
                    "M_COA_LevelFour WITH (NOLOCK) ON Trx_COA_Summary.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " & _
                    "WHERE Trx_COA_Summary.Fin_COA_Summary_Code = @Fin_COA_Summary_Code "
            RetrieveMain = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, prmImportCode)
        Catch ex As Exception
            RetrieveMain = Nothing
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the grid from scratch. It binds the industries linked to the summary code, adds
    ''' nine number columns and seeds every row with zeros and the given rate. The DataSet it
    ''' returns is the one from Segmentretrieve, not the industry list bound to the grid.
    ''' </summary>
    Private Function RetrieveCountry(ByRef sImportCode As String, ByRef sEntityCode As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef FinCOACode As String, _
    ByRef FinPeriodCode As String, ByRef sRate As Double, Optional ByRef TBType As String = "") As DataSet
        Try
            ' Clearing first means a second call does not find the numeric columns from an earlier
            ' call already present when they are added again below.
            dgvDetails.Columns.Clear()
            Dim sSQL As String
            Dim prmImportCode As New SqlParameter("@Fin_COA_Summary_Code", SqlDbType.NVarChar, 20)
            prmImportCode.Value = sImportCode
            sSQL = "SELECT DISTINCT Trx_COA_Summary_Industries.Fin_IndustriesCode, " & _
            " M_Industries.Description FROM Trx_COA_Summary_Industries WITH (NOLOCK) " & _
            "INNER JOIN M_Industries WITH (NOLOCK) On Trx_COA_Summary_Industries.Fin_IndustriesCode = M_Industries.Fin_IndustriesCode " & _
            " Where Trx_COA_Summary_Industries.Fin_COA_Summary_Code=@Fin_COA_Summary_Code"

            RetrieveCountry = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, prmImportCode)
            ' The steps below look up "Fin_IndustriesCode" and "Description" by name, so they
            ' depend on the bound table exposing both fields as grid columns.
            dgvDetails.DataSource = RetrieveCountry.Tables(0)
            dgvDetails.Refresh()

            With dgvDetails
                ' Name is the key every other method uses to read the cell. HeaderText is only
                ' what the user sees, so renaming a Name means changing gf_Validate, the save
                ' methods and gf_SpecialCaseSave as well.
                Dim CreditColumn As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                With CreditColumn
                    .HeaderText = "Current TB Credit"
                    .Name = "Credit"
                    .ReadOnly = False
                End With

                Dim DebitColumn As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                With DebitColumn
                    .HeaderText = "Current TB Debit"
                    .Name = "Debit"
                    .ReadOnly = False
                End With

                Dim ForexRateColumn As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                With ForexRateColumn
                    .HeaderText = "Exchange Rate"
                    .Name = "Forex Rate"
                    .ReadOnly = True
                End With

                Dim ForexDebitColumn As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                With ForexDebitColumn
                    .HeaderText = "Debit"
                    .Name = "Forex Debit"
                    .ReadOnly = False
                End With

                Dim ForexCreditColumn As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                With ForexCreditColumn
                    .HeaderText = "Credit"
                    .Name = "Forex Credit"
                    .ReadOnly = False
                End With

                Dim VCredit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                With VCredit
                    .HeaderText = "Previous TB Credit"
                    .Name = "VCredit"
                    .ReadOnly = True
                End With

                Dim VDebit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                With VDebit
                    .HeaderText = "Previous TB Debit"
                    .Name = "VDebit"
                    .ReadOnly = True
                End With

                Dim VForexDebit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                With VForexDebit
                    .HeaderText = "VForex Debit"
                    .Name = "VForexDebit"
                    .ReadOnly = True
                End With

                Dim VForexCredit As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                With VForexCredit
                    .HeaderText = "VForex Credit"
                    .Name = "VForexCredit"
                    .ReadOnly = True
                End With


                ' The order of these adds sets the left-to-right display: previous TB, current TB,
                ' exchange rate, forex amounts, then the two hidden previous-forex columns.
                dgvDetails.Columns.Add(VDebit)
                dgvDetails.Columns.Add(VCredit)
                dgvDetails.Columns.Add(DebitColumn)
                dgvDetails.Columns.Add(CreditColumn)
                dgvDetails.Columns.Add(ForexRateColumn)
                dgvDetails.Columns.Add(ForexDebitColumn)
                dgvDetails.Columns.Add(ForexCreditColumn)
                dgvDetails.Columns.Add(VForexDebit)
                dgvDetails.Columns.Add(VForexCredit)


                dgvDetails.ReadOnly = False
                dgvDetails.Columns("Fin_IndustriesCode").Visible = False
                dgvDetails.Columns("Description").ReadOnly = True
                dgvDetails.Columns("Description").HeaderText = "Industry"

                ' Hidden columns still exist and are still seeded per row below, so code can read
                ' them by name.
                dgvDetails.Columns("VForexDebit").Visible = False
                dgvDetails.Columns("VForexCredit").Visible = False

                Dim i As Integer
                For i = 0 To dgvDetails.Rows.Count - 1


                    ' Current amounts start as the text "0.00", while the previous columns below
                    ' start as the number 0. The save path converts both with CDbl or implicit
                    ' conversion.
                    dgvDetails.Rows(i).Cells("Debit").Value = "0.00"
                    dgvDetails.Rows(i).Cells("Credit").Value = "0.00"
                    ' Every row gets the same rate. It is formatted with
                    ' FinmergeExRateDecimalFormat and then passed through gf_NumBoxFormatNumber
                    ' before going into the cell.
                    dgvDetails.Rows(i).Cells("Forex Rate").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(sRate, FinmergeExRateDecimalFormat))
                    dgvDetails.Rows(i).Cells("Forex Debit").Value = "0.00"
                    dgvDetails.Rows(i).Cells("Forex Credit").Value = "0.00"

                    dgvDetails.Rows(i).Cells("VDebit").Value = 0
                    dgvDetails.Rows(i).Cells("VCredit").Value = 0

                    dgvDetails.Rows(i).Cells("VForexDebit").Value = 0
                    dgvDetails.Rows(i).Cells("VForexCredit").Value = 0

                Next
            End With
            ' Replaces the DataSet assigned above. The grid stays bound to the industry table, and
            ' the caller receives the segmentation result for segment type "IND".
            RetrieveCountry = Segmentretrieve(sImportCode, sEntityCode, FinCOACode, FinPeriodCode, "IND", TBType)

        Catch ex As Exception
            RetrieveCountry = Nothing
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Runs Movement_Sub_Segmentation_OBTB_TB with eight input parameters. When TBType is empty,
    ''' the period window starts at the current year's minimum period and uses the current year
    ''' code. Any non-empty TBType switches both values to the previous year. On an exception no
    ''' value is assigned, so the function returns Nothing.
    ''' </summary>
    Public Function Segmentretrieve(ByRef sImportCode As String, ByRef sEntityCode As String, ByRef FinCOACode As String, _
    ByRef FinPeriodCode As String, ByRef SegType As String, Optional ByRef TBType As String = "") As DataSet
        Try

            Dim prmFinGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim prmFinEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim prmFinCOACode As New SqlParameter("@FinCOACode", SqlDbType.NVarChar, 20)
            Dim prmMinFinPeriodCode As New SqlParameter("@MinFinPeriodCode", SqlDbType.Int)
            Dim prmFinPeriodCode As New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim prmFinCurrenYearCode As New SqlParameter("@FinCurrenYearCode", SqlDbType.Int)
            Dim prmSegType As New SqlParameter("@SegType", SqlDbType.NVarChar, 20)
            Dim prmImportCode As New SqlParameter("@sImportCode", SqlDbType.NVarChar, 20)


            Dim sProcedureName As String

            sProcedureName = "Movement_Sub_Segmentation_OBTB_TB"
            With prmFinGroup
                .Value = gCompanyCode
            End With

            With prmFinEntity
                ' The entity and period codes arrive as strings but go into Int parameters, so
                ' they must hold whole numbers for the procedure call to succeed.
                .Value = sEntityCode
            End With

            With prmFinCOACode
                .Value = FinCOACode
            End With
            With prmFinPeriodCode
                .Value = FinPeriodCode
            End With

            With prmSegType
                .Value = SegType
            End With
            With prmImportCode
                .Value = sImportCode
            End With
            If TBType = "" Then
                With prmMinFinPeriodCode
                    .Value = clsExtended.gf_retrieveMinPeriod(gCurrentYear)
                End With
                With prmFinCurrenYearCode
                    .Value = clsExtended.gf_retrieveCurrentYearCode()
                End With
            Else
                With prmMinFinPeriodCode
                    .Value = clsExtended.gf_retrieveMinPeriod(clsExtended.gf_retrievePreviousYear())
                End With
                With prmFinCurrenYearCode
                    .Value = clsExtended.gf_retrievePreviousYearCode()
                End With
            End If

            Segmentretrieve = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sProcedureName, prmFinGroup, prmFinEntity, prmFinCOACode, prmMinFinPeriodCode, prmFinPeriodCode, prmFinCurrenYearCode, prmSegType, prmImportCode)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Calls Movement_COAImport_Balance with segment type "Industries" and the current-year period
    ''' window, then copies five output values back into the ByRef arguments. Returns True unless an
    ''' exception is caught.
    ''' </summary>
    Private Function RetrieveBalance(ByRef sImportCode As String, ByRef sDebit As String, ByRef sCredit As String, ByRef sEntityCode As String, ByRef FinCOACode As String, _
    ByRef FinPeriodCode As String, Optional ByRef sRate As Double = 0, Optional ByRef sForexDebit As Double = 0, Optional ByRef sForexCredit As Double = 0) As Boolean
        Try

            Dim prmFinGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim prmFinEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim prmFinCOACode As New SqlParameter("@FinCOACode", SqlDbType.NVarChar, 20)
            Dim prmMinFinPeriodCode As New SqlParameter("@MinFinPeriodCode", SqlDbType.Int)
            Dim prmFinPeriodCode As New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim prmFinCurrenYearCode As New SqlParameter("@FinCurrenYearCode", SqlDbType.Int)
            Dim prmImportCode As New SqlParameter("@Fin_COA_Import_TB_Code", SqlDbType.Int)
            Dim prmSegType As New SqlParameter("@SegmentType", SqlDbType.NVarChar)

            Dim prmDebit As New SqlParameter("@Total_Debit", SqlDbType.Float)
            Dim prmCredit As New SqlParameter("@Total_Credit", SqlDbType.Float)
            Dim prmRate As New SqlParameter("@Total_Rate", SqlDbType.Float)
            Dim prmFDebit As New SqlParameter("@Total_ForexDebit", SqlDbType.Float)
            Dim prmFCredit As New SqlParameter("@Total_ForexCredit", SqlDbType.Float)

            Dim sProcedureName As String

            ' Set before any work, so only the catch block can turn the result False.
            RetrieveBalance = True

            sProcedureName = "Movement_COAImport_Balance"
            With prmFinGroup
                .Value = gCompanyCode
            End With

            With prmFinEntity
                .Value = sEntityCode
            End With

            With prmFinCOACode
                .Value = FinCOACode
            End With

            With prmMinFinPeriodCode
                .Value = clsExtended.gf_retrieveMinPeriod(gCurrentYear)
            End With

            With prmFinPeriodCode
                .Value = FinPeriodCode
            End With


            With prmFinCurrenYearCode
                .Value = clsExtended.gf_retrieveCurrentYearCode()
            End With
            With prmImportCode
                .Value = sImportCode
            End With
            With prmSegType
                .Value = "Industries"
            End With

            With prmDebit
                .Direction = ParameterDirection.Output
            End With

            With prmCredit
                .Direction = ParameterDirection.Output
            End With

            With prmRate
                .Direction = ParameterDirection.Output
            End With

            With prmFDebit
                .Direction = ParameterDirection.Output
            End With

            With prmFCredit
                .Direction = ParameterDirection.Output
            End With

            ' The output parameters hold values only after this call returns, which is why the
            ' copies below come after it.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcedureName, prmFinGroup, prmFinEntity, prmFinCOACode, prmMinFinPeriodCode, prmFinPeriodCode, prmFinCurrenYearCode, prmImportCode, prmSegType, prmDebit, prmCredit, prmRate, prmFDebit, prmFCredit)

            ' Each output passes through clsExtended.IsDBNumberNull before being written back.
            ' sDebit and sCredit receive the result as strings.
            sDebit = clsExtended.IsDBNumberNull(prmDebit.Value)
            sCredit = clsExtended.IsDBNumberNull(prmCredit.Value)
            sRate = clsExtended.IsDBNumberNull(prmRate.Value)
            sForexDebit = clsExtended.IsDBNumberNull(prmFDebit.Value)
            sForexCredit = clsExtended.IsDBNumberNull(prmFCredit.Value)

        Catch ex As Exception
            RetrieveBalance = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Saving goes through SaveSummaryRecord. An exception escaping it leaves the Boolean result at
    ''' its default of False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sImportCode As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_SaveRecord = SaveSummaryRecord(sImportCode, dgvDetails)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Replaces all industry rows stored for one import code. It deletes every existing row, then
    ''' inserts one row per grid row through Finproc_Trx_COAImport_TB_IndustriesInsert, all inside
    ''' one transaction.
    ''' </summary>
    Private Function SaveImportRecord(ByRef sImportCode As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim sSQL, sProcedureName As String
            Dim prmImportCode As New SqlParameter("@Fin_COA_Import_TB_Code", SqlDbType.Int)
            Dim prmIndCode As New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            Dim prmDebit As New SqlParameter("@Debit", SqlDbType.Decimal)
            Dim prmCredit As New SqlParameter("@Credit", SqlDbType.Decimal)
            Dim prmForexRate As New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            Dim prmForexDebit As New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            Dim prmForexCredit As New SqlParameter("@Forex_Credit", SqlDbType.Decimal)

            Dim i As Integer

            ' The DELETE gets its own NVarChar parameter with the same name, while the insert
            ' calls reuse prmImportCode typed as Int.
            Dim prmDeleteCode As New SqlParameter("@Fin_COA_Import_TB_Code", SqlDbType.NVarChar, 20)
            prmDeleteCode.Value = sImportCode

            ' The transaction opens before the delete, so a failed insert rolls the delete back
            ' too and the old rows survive.
            clsConnection.gf_BeginTrans()
            sSQL = "DELETE FROM Trx_COAImport_TB_Industries WHERE Fin_COA_Import_TB_Code=@Fin_COA_Import_TB_Code"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.Text, sSQL, prmDeleteCode)

            sProcedureName = "Finproc_Trx_COAImport_TB_IndustriesInsert"
            With prmImportCode
                .Value = sImportCode
            End With

            For i = 0 To dgvDetails.Rows.Count - 1

                With prmIndCode
                    .Value = dgvDetails.Rows(i).Cells("Fin_IndustriesCode").Value
                End With
                With prmDebit
                    .Value = dgvDetails.Rows(i).Cells("Debit").Value
                End With

                With prmCredit
                    .Value = dgvDetails.Rows(i).Cells("Credit").Value
                End With

                With prmForexRate
                    .Value = dgvDetails.Rows(i).Cells("Forex Rate").Value
                End With

                With prmForexDebit
                    .Value = dgvDetails.Rows(i).Cells("Forex Debit").Value
                End With

                With prmForexCredit
                    .Value = dgvDetails.Rows(i).Cells("Forex Credit").Value
                End With

                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, prmImportCode, prmIndCode, prmDebit, prmCredit, prmForexRate, prmForexDebit, prmForexCredit)

            Next

            clsConnection.gf_CommitTrans()
            SaveImportRecord = True

        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            SaveImportRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Finds the summary row that shares the imported record's group, subgroup, entity, period and
    ''' account, then resets it with status "Import". It then posts each industry's net movement
    ''' with status "ImportSeg". Everything runs between one BeginTrans and CommitTrans, and any
    ''' exception rolls back and returns False.
    ''' </summary>
    Private Function SaveSummaryRecord(ByRef sImportCode As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim sSQL, sProcedureName, sVGroupCode As String
            Dim sVSubGroupCode, sVEntityCode, sVFinCOACode, sCOASummary As String
            Dim sVFinPeriodCode As String
            Dim ds As New DataSet

            Dim prmCOASummaryCode As New SqlParameter("@Fin_COA_Summary_Code", SqlDbType.Int)
            Dim prmIndCode As New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            Dim prmDebit As New SqlParameter("@Debit", SqlDbType.Float)
            Dim prmCredit As New SqlParameter("@Credit", SqlDbType.Float)
            Dim prmIDebit As New SqlParameter("@ImportDebit", SqlDbType.Float)
            Dim prmICredit As New SqlParameter("@ImportCredit", SqlDbType.Float)
            Dim prmForexRate As New SqlParameter("@Forex_Rate", SqlDbType.Float)
            Dim prmForexDebit As New SqlParameter("@Forex_Debit", SqlDbType.Float)
            Dim prmForexCredit As New SqlParameter("@Forex_Credit", SqlDbType.Float)
            Dim prmForexIRate As New SqlParameter("@Forex_ImportRate", SqlDbType.Float)
            Dim prmForexIDebit As New SqlParameter("@Forex_ImportDebit", SqlDbType.Float)
            Dim prmForexICredit As New SqlParameter("@Forex_ImportCredit", SqlDbType.Float)
            Dim prmStatus As New SqlParameter("@Status", SqlDbType.NVarChar, 10)

            Dim i As Integer


            sVGroupCode = ""
            sVSubGroupCode = ""
            sVEntityCode = ""
            sCOASummary = ""
            sVFinCOACode = ""
            sVFinPeriodCode = ""

            clsConnection.gf_BeginTrans()
            ' The summary code is built into the SQL text through SqlText, so embedded quotes
            ' cannot end the literal early.
            sSQL = "SELECT GroupCode, SubGroupCode, EntityCode, Fin_COA_Code,Fin_Period_Code FROM Trx_COA_Summary WITH (NOLOCK) WHERE Fin_COA_Summary_Code='" & SqlText(sImportCode) & "'"
            ds = clsConnection.gf_ExecuteDataset(sSQL)

            With ds.Tables(0)
                ' If no summary row is found, all five keys stay empty strings and the next query
                ' searches with those.
                If .Rows.Count > 0 Then
                    sVGroupCode = clsExtended.IsDBStrNull(.Rows(0)("GroupCode"))
                    sVSubGroupCode = clsExtended.IsDBStrNull(.Rows(0)("SubGroupCode"))
                    sVEntityCode = clsExtended.IsDBStrNull(.Rows(0)("EntityCode"))
                    sVFinPeriodCode = clsExtended.IsDBStrNull(.Rows(0)("Fin_Period_Code"))
                    sVFinCOACode = clsExtended.IsDBStrNull(.Rows(0)("Fin_COA_Code"))
                End If
            End With

            ds.Dispose()

            ' ISNULL on the stored columns makes rows with a NULL subgroup or entity compare as 0.
            ' If several rows match, only the first one read below is used.
            sSQL = "SELECT Fin_COA_Summary_Code FROM Trx_COA_Summary WITH (NOLOCK) WHERE GroupCode='" & SqlText(sVGroupCode) & "' AND " & _
                   "ISNULL(SubGroupCode,0)=ISNULL('" & SqlText(sVSubGroupCode) & "',0) AND ISNULL(EntityCode,0)=ISNULL('" & SqlText(sVEntityCode) & "', 0) AND " & _
                   "Fin_Period_Code='" & SqlText(sVFinPeriodCode) & "' AND Fin_COA_Code='" & SqlText(sVFinCOACode) & "'"

            ds = clsConnection.gf_ExecuteDataset(sSQL)

            With ds.Tables(0)
                If .Rows.Count > 0 Then
                    sCOASummary = .Rows(0)("Fin_COA_Summary_Code")
                End If
            End With


            ' The same procedure serves both the reset call and the per-industry calls. Only the
            ' status value and the presence of prmIndCode differ.
            sProcedureName = "Finproc_Trx_COA_Summary_IndustriesUpdate"
            With prmCOASummaryCode
                .Value = sCOASummary
            End With

            With prmDebit
                .Value = 0
            End With

            With prmCredit
                .Value = 0
            End With

            With prmIDebit
                .Value = 0
            End With

            With prmICredit
                .Value = 0
            End With

            With prmForexIDebit
                .Value = 0
            End With

            With prmForexICredit
                .Value = 0
            End With

            With prmStatus
                .Value = "Import"
            End With

            ' This reset call passes zero debit, credit and import amounts with status "Import"
            ' and no industry code.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_COA_Summary_IndustriesUpdate", prmCOASummaryCode, prmDebit, prmCredit, prmForexRate, prmIDebit, prmICredit, prmForexIRate, prmForexIDebit, prmForexICredit, prmForexDebit, prmForexCredit, prmStatus)

            ' Every call after this point is per industry, so the status stays "ImportSeg" for the
            ' whole loop.
            prmStatus.Value = "ImportSeg"

            Dim DiffDebit As Double
            Dim DiffCredit As Double
            Dim dDebit, dCredit As Decimal

            ' Must run before the loop, because the DiffDebit and DiffCredit it fills are added to
            ' the first row's forex amounts.
            Call gf_SpecialCaseSave(sImportCode, dgvDetails, DiffDebit, DiffCredit)

            With dgvDetails
                For i = 0 To .Rows.Count - 1

                    ' Turns the two signed differences into one import debit and credit pair.
                    ' Example: Debit 500 with VDebit 200 gives 300, so ImportDebit is 300 and
                    ' ImportCredit is 0. Credit 100 with VCredit 250 gives -150, which moves to
                    ' the debit side, making ImportDebit 450.
                    dDebit = CDbl(.Rows(i).Cells("Debit").Value) - CDbl(.Rows(i).Cells("VDebit").Value)

                    ' A difference of exactly zero takes the Else branch, which also yields 0 on
                    ' both sides.
                    If dDebit > 0 Then
                        prmIDebit.Value = dDebit
                        prmICredit.Value = 0
                    Else
                        prmIDebit.Value = 0
                        prmICredit.Value = dDebit * -1
                    End If

                    dCredit = CDbl(.Rows(i).Cells("Credit").Value) - CDbl(.Rows(i).Cells("VCredit").Value)

                    If dCredit > 0 Then
                        prmIDebit.Value = prmIDebit.Value + 0
                        prmICredit.Value = prmICredit.Value + dCredit
                    Else
                        prmIDebit.Value = prmIDebit.Value + CDec(dCredit * -1)
                        prmICredit.Value = prmICredit.Value + 0
                    End If


                    prmForexIRate.Value = .Rows(i).Cells("Forex Rate").Value

                    ' Forex import amounts are rounded to whole units with halves away from zero,
                    ' so 2.5 becomes 3 and -2.5 becomes -3. At a rate of 1.5, ImportDebit 450
                    ' gives 675 plus any carry.
                    prmForexIDebit.Value = Math.Round((prmIDebit.Value * prmForexIRate.Value) + DiffDebit, 0, MidpointRounding.AwayFromZero)
                    prmForexICredit.Value = Math.Round((prmICredit.Value * prmForexIRate.Value) + DiffCredit, 0, MidpointRounding.AwayFromZero)

                    prmIndCode.Value = .Rows(i).Cells("Fin_IndustriesCode").Value
                    prmForexIRate.Value = .Rows(i).Cells("Forex Rate").Value


                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, prmCOASummaryCode, prmDebit, prmCredit, prmForexRate, prmIDebit, prmICredit, prmForexIRate, prmForexIDebit, prmForexICredit, prmForexDebit, prmForexCredit, prmStatus, prmIndCode)
                    ' Zeroing here means the rounding carry is added only to the first grid row.
                    DiffDebit = 0
                    DiffCredit = 0
                Next
            End With

            clsConnection.gf_CommitTrans()
            SaveSummaryRecord = True

        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            SaveSummaryRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Recomputes every row's rounded forex import amounts with the same net-movement and rounding
    ''' rules as SaveSummaryRecord. It returns the summary's stored Forex_ImportDebit and
    ''' Forex_ImportCredit minus those rounded sums. Example: stored debit 1000, three rows of
    ''' 333.33 at rate 1 each round to 333, the sum is 999, and DiffDebit is 1. That lets the row
    ''' totals add up to 1000.
    ''' </summary>
    Public Sub gf_SpecialCaseSave(ByRef sImportCode As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef DiffDebit As Double, ByRef DiffCredit As Double)
        Try
            Dim dDebit, dCredit As Decimal
            Dim dForexD, dForexC, dITDebit, dITCredit As Decimal
            Dim sSQL As String
            Dim ds As DataSet
            Dim dRate As Decimal
            Dim Debit, Credit As Decimal
            Dim i As Integer
            sSQL = "SELECT Forex_ImportDebit,Forex_ImportCredit FROM Trx_COA_Summary WHERE Fin_COA_Summary_Code='" & SqlText(sImportCode) & "'"
            ds = clsConnection.gf_ExecuteDataset(sSQL)

            With ds.Tables(0)
                ' With no summary row, the stored totals stay 0, so each difference becomes the
                ' negative of the rounded sum.
                If .Rows.Count > 0 Then
                    dForexD = CDec(.Rows(0)("Forex_ImportDebit"))
                    dForexC = CDec(.Rows(0)("Forex_ImportCredit"))
                End If
            End With

            For i = 0 To dgvDetails.Rows.Count - 1

                ' This net-movement logic mirrors the save loop. If either copy changes, the carry
                ' no longer matches what is posted.
                dDebit = dgvDetails.Rows(i).Cells("Debit").Value - dgvDetails.Rows(i).Cells("VDebit").Value

                If dDebit > 0 Then
                    Debit = dDebit
                    Credit = 0
                Else
                    Debit = 0
                    Credit = dDebit * -1
                End If

                dCredit = dgvDetails.Rows(i).Cells("Credit").Value - dgvDetails.Rows(i).Cells("VCredit").Value

                If dCredit > 0 Then
                    Debit = Debit + 0
                    Credit = Credit + dCredit
                Else
                    Debit = Debit + (dCredit * -1)
                    Credit = Credit + 0
                End If

                dRate = CDec(dgvDetails.Rows(i).Cells("Forex Rate").Value)

                dITDebit = dITDebit + Math.Round((Debit * dRate), 0, MidpointRounding.AwayFromZero)
                dITCredit = dITCredit + Math.Round((Credit * dRate), 0, MidpointRounding.AwayFromZero)

            Next

            ' These are the only assignments to the ByRef outputs. If anything throws earlier, the
            ' caller's values stay unchanged and the error goes to gclsError.
            DiffDebit = dForexD - dITDebit
            DiffCredit = dForexC - dITCredit

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

End Class
