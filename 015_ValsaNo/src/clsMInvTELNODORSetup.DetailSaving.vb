' Writes the detail grids of one InvTELNODOR setup record to the database and runs a link step for
' the current group. Five grid savers share one shape: they build typed SqlParameter objects once,
' then for each grid row overwrite their values from named cells and call
' clsConnection.gf_ExecuteStoredProcedure with those same objects. Each saver ties every row to
' the setup code in sFinCode. Each saver also passes exceptions to gclsError and reports failure
' only through its Boolean result. gf_SaveLinkRecord reads M_InvTELNODORSetup_Main first and calls
' its link procedure only when a matching row exists.
Imports FMergeBusiness
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms
Partial Public Class clsMInvTELNODORSetup
    Inherits clsData

#Region "Save Record Method (Modular)"
    ''' <summary>
    ''' Sends each transaction grid row to Finproc_M_InvTELNODORSetup_TranxInsert, one call per row. It
    ''' returns True when every row is sent or the grid is empty. On the first failure the error is
    ''' reported, the remaining rows are skipped and False is returned. Rows already sent are not
    ''' undone here.
    ''' </summary>
    Private Function gf_SaveTranxRecord(ByRef sFinCode As String, ByRef dgvTranx As DrateTix.FMerge_DataGridViewEntry) As Boolean
        ' sSql holds a stored procedure name, not SQL text, and is passed with
        ' CommandType.StoredProcedure.
        Dim sSql As String = ""
        ' The parameter objects are created once before the loop and reused for every row, so only
        ' their Value changes between calls.
        Dim cmd_FinInvTELNODORSetupCode, cmd_Fin_Year_Code, cmd_Fin_Period_Code, cmd_SalesAmt, cmd_COSAmt, cmd_UPRAmt, cmd_UPRBalBf, cmd_AdjAmt, cmd_Addition, cmd_UPRCf, cmd_DispAmt As SqlParameter
        Dim i As Integer
        Try
            ' The result starts as True so that an empty grid, or a loop that finishes, returns
            ' True; only the Catch block sets it to False.
            gf_SaveTranxRecord = True

            sSql = "Finproc_M_InvTELNODORSetup_TranxInsert"

            ' This parameter is typed Int while sFinCode is a String. SqlClient converts the value
            ' when the call runs, so a code that is not numeric makes the first row's call throw,
            ' and the function returns False.
            cmd_FinInvTELNODORSetupCode = New SqlParameter("@Fin_InvTELNODORSetupCode", SqlDbType.Int)
            cmd_Fin_Year_Code = New SqlParameter("@Fin_Year_Code", SqlDbType.Int)
            cmd_Fin_Period_Code = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            cmd_SalesAmt = New SqlParameter("@SalesAmt", SqlDbType.Decimal)
            cmd_COSAmt = New SqlParameter("@COSAmt", SqlDbType.Decimal)
            cmd_UPRAmt = New SqlParameter("@UPRAmt", SqlDbType.Decimal)
            cmd_UPRBalBf = New SqlParameter("@UPRBalBf", SqlDbType.Decimal)
            cmd_AdjAmt = New SqlParameter("@AdjAmt", SqlDbType.Decimal)
            cmd_Addition = New SqlParameter("@Addition", SqlDbType.Decimal)
            cmd_UPRCf = New SqlParameter("@UPRCf", SqlDbType.Decimal)
            cmd_DispAmt = New SqlParameter("@DispAmt", SqlDbType.Decimal)
            With dgvTranx
                ' With zero rows the For loop below would not run anyway, so this check only makes
                ' the empty case explicit.
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1 'Add datagridview record to database
                        ' sFinCode is assigned again on every pass, although it never changes
                        ' inside the loop, so all rows carry the same setup code.
                        cmd_FinInvTELNODORSetupCode.Value = sFinCode
                        ' Year and period cells are bound as raw cell values, unlike the amount
                        ' columns below, so they reach the procedure as whatever the cell holds.
                        cmd_Fin_Year_Code.Value = .Rows(i).Cells("Fin_Year_Code").Value
                        cmd_Fin_Period_Code.Value = .Rows(i).Cells("Fin_Period_Code").Value
                        ' Each amount cell goes through clsExtended.IsDBNumberNull before it is
                        ' bound; the same wrapping is applied to every Decimal column in this
                        ' file.
                        cmd_SalesAmt.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("SalesAmt").Value)
                        cmd_COSAmt.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("COSAmt").Value)
                        cmd_UPRAmt.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("UPRAmt").Value)
                        cmd_UPRBalBf.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("UPRBalBf").Value)
                        cmd_AdjAmt.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("AdjAmt").Value)
                        cmd_Addition.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("Addition").Value)
                        cmd_UPRCf.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("UPRCf").Value)
                        cmd_DispAmt.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("DispAmt").Value)

                        ' An exception here jumps to the Catch block and ends the loop at row i.
                        ' For example, with 5 rows and a failure at i = 2, rows 0 and 1 are
                        ' already inserted, rows 2 to 4 are never sent, and the function returns
                        ' False.
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, cmd_FinInvTELNODORSetupCode, cmd_Fin_Year_Code, cmd_Fin_Period_Code, cmd_SalesAmt, cmd_COSAmt, cmd_UPRAmt, cmd_UPRBalBf, cmd_AdjAmt, cmd_Addition, cmd_UPRCf, cmd_DispAmt)
                    Next
                End If
            End With
        Catch ex As Exception
            gf_SaveTranxRecord = False
            ' The exception is consumed here, so the caller learns of the failure only through the
            ' False return value.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Saves project sales rows through Finproc_M_InvTELNODORSetup_SalesInsert, one call per row. It
    ''' uses the same failure rule: stop at the first failing row, report the error and return
    ''' False. An empty grid sends nothing and returns True.
    ''' </summary>
    Private Function gf_SaveSalesRecord(ByRef sFinCode As String, ByRef dgvSales As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim sSql As String = ""
        Dim cmd_FinInvTELNODORSetupCode, cmd_Fin_Year_Code, cmd_Fin_Period_Code, cmd_EstProjectValueBf, cmd_EstProjectValueAdj, cmd_EstProjectValueCf, cmd_AccProjectSalesBf, cmd_AccProjectSalesAdj, cmd_RecognisedAmt, cmd_AccProjectSalesCf, cmd_ProjectSalesPercentage As SqlParameter
        Dim i As Integer
        Try
            ' The result starts as True, so an empty sales grid counts as a successful save.
            gf_SaveSalesRecord = True
            sSql = "Finproc_M_InvTELNODORSetup_SalesInsert"
            ' The setup code and the year and period keys use the same parameter names as in the
            ' other insert procedures; only the amount columns differ.
            cmd_FinInvTELNODORSetupCode = New SqlParameter("@Fin_InvTELNODORSetupCode", SqlDbType.Int)
            cmd_Fin_Year_Code = New SqlParameter("@Fin_Year_Code", SqlDbType.Int)
            cmd_Fin_Period_Code = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            cmd_EstProjectValueBf = New SqlParameter("@EstProjectValueBf", SqlDbType.Decimal)
            cmd_EstProjectValueAdj = New SqlParameter("@EstProjectValueAdj", SqlDbType.Decimal)
            cmd_EstProjectValueCf = New SqlParameter("@EstProjectValueCf", SqlDbType.Decimal)
            cmd_AccProjectSalesBf = New SqlParameter("@AccProjectSalesBf", SqlDbType.Decimal)
            cmd_AccProjectSalesAdj = New SqlParameter("@AccProjectSalesAdj", SqlDbType.Decimal)
            cmd_RecognisedAmt = New SqlParameter("@RecognisedAmt", SqlDbType.Decimal)
            cmd_AccProjectSalesCf = New SqlParameter("@AccProjectSalesCf", SqlDbType.Decimal)
            cmd_ProjectSalesPercentage = New SqlParameter("@ProjectSalesPercentage", SqlDbType.Decimal)
            With dgvSales
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1 'Add datagridview record to database
                        cmd_FinInvTELNODORSetupCode.Value = sFinCode
                        ' Year and period are copied without conversion; the amount cells below
                        ' are wrapped in IsDBNumberNull.
                        cmd_Fin_Year_Code.Value = .Rows(i).Cells("Fin_Year_Code").Value
                        cmd_Fin_Period_Code.Value = .Rows(i).Cells("Fin_Period_Code").Value
                        cmd_EstProjectValueBf.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("EstProjectValueBf").Value)
                        cmd_EstProjectValueAdj.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("EstProjectValueAdj").Value)
                        cmd_EstProjectValueCf.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("EstProjectValueCf").Value)
                        cmd_AccProjectSalesBf.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("AccProjectSalesBf").Value)
                        cmd_AccProjectSalesAdj.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("AccProjectSalesAdj").Value)
                        cmd_RecognisedAmt.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("RecognisedAmt").Value)
                        cmd_AccProjectSalesCf.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("AccProjectSalesCf").Value)
                        ' The percentage column is bound as Decimal like the amounts and goes
                        ' through the same IsDBNumberNull call.
                        cmd_ProjectSalesPercentage.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("ProjectSalesPercentage").Value)

                        ' One call per sales row with all eleven parameters. A failure here skips
                        ' the remaining rows, and earlier rows stay written.
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, cmd_FinInvTELNODORSetupCode, cmd_Fin_Year_Code, cmd_Fin_Period_Code, cmd_EstProjectValueBf, cmd_EstProjectValueAdj, cmd_EstProjectValueCf, cmd_AccProjectSalesBf, cmd_AccProjectSalesAdj, cmd_RecognisedAmt, cmd_AccProjectSalesCf, cmd_ProjectSalesPercentage)
                    Next
                End If
            End With
        Catch ex As Exception
            ' The error is reported and swallowed, and False becomes the only signal to the
            ' caller.
            gf_SaveSalesRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Saves project cost rows through Finproc_M_InvTELNODORSetup_CostsInsert, one call per row. It
    ''' stops at the first failing row and returns False, and an empty grid returns True.
    ''' </summary>
    Private Function gf_SaveCostRecord(ByRef sFinCode As String, ByRef dgvCost As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim sSql As String = ""
        Dim cmd_FinInvTELNODORSetupCode, cmd_Fin_Year_Code, cmd_Fin_Period_Code, cmd_EstProjectCostBf, cmd_EstProjectCostAdj, cmd_EstProjectCostCf, cmd_AccCostIncurredBf, cmd_AccCostAdj, cmd_CostIncurred, cmd_AccCostIncurredCf, cmd_ProjectCostsPercentage As SqlParameter
        Dim i As Integer

        Try
            ' The result starts as True, so an empty cost grid returns True without any database
            ' call.
            gf_SaveCostRecord = True

            sSql = "Finproc_M_InvTELNODORSetup_CostsInsert"

            ' The Int key parameters hold the same setup code, year and period that the other
            ' savers send, so cost rows line up with the other grids by these keys.
            cmd_FinInvTELNODORSetupCode = New SqlParameter("@Fin_InvTELNODORSetupCode", SqlDbType.Int)
            cmd_Fin_Year_Code = New SqlParameter("@Fin_Year_Code", SqlDbType.Int)
            cmd_Fin_Period_Code = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            cmd_EstProjectCostBf = New SqlParameter("@EstProjectCostBf", SqlDbType.Decimal)
            cmd_EstProjectCostAdj = New SqlParameter("@EstProjectCostAdj", SqlDbType.Decimal)
            cmd_EstProjectCostCf = New SqlParameter("@EstProjectCostCf", SqlDbType.Decimal)
            cmd_AccCostIncurredBf = New SqlParameter("@AccCostIncurredBf", SqlDbType.Decimal)
            cmd_AccCostAdj = New SqlParameter("@AccCostAdj", SqlDbType.Decimal)
            cmd_CostIncurred = New SqlParameter("@CostIncurred", SqlDbType.Decimal)
            cmd_AccCostIncurredCf = New SqlParameter("@AccCostIncurredCf", SqlDbType.Decimal)
            cmd_ProjectCostsPercentage = New SqlParameter("@ProjectCostsPercentage", SqlDbType.Decimal)

            With dgvCost
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1 'Add datagridview record to database
                        cmd_FinInvTELNODORSetupCode.Value = sFinCode
                        cmd_Fin_Year_Code.Value = .Rows(i).Cells("Fin_Year_Code").Value
                        cmd_Fin_Period_Code.Value = .Rows(i).Cells("Fin_Period_Code").Value
                        ' Every cost amount, including the percentage, is wrapped in
                        ' IsDBNumberNull before binding; year and period are not.
                        cmd_EstProjectCostBf.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("EstProjectCostBf").Value)
                        cmd_EstProjectCostAdj.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("EstProjectCostAdj").Value)
                        cmd_EstProjectCostCf.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("EstProjectCostCf").Value)
                        cmd_AccCostIncurredBf.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("AccCostIncurredBf").Value)
                        cmd_AccCostAdj.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("AccCostAdj").Value)
                        cmd_CostIncurred.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("CostIncurred").Value)
                        cmd_AccCostIncurredCf.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("AccCostIncurredCf").Value)
                        cmd_ProjectCostsPercentage.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("ProjectCostsPercentage").Value)

                        ' The eleven parameter objects are passed in the same order they were
                        ' created. Only their names bind them to the procedure.
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, cmd_FinInvTELNODORSetupCode, cmd_Fin_Year_Code, cmd_Fin_Period_Code, cmd_EstProjectCostBf, cmd_EstProjectCostAdj, cmd_EstProjectCostCf, cmd_AccCostIncurredBf, cmd_AccCostAdj, cmd_CostIncurred, cmd_AccCostIncurredCf, cmd_ProjectCostsPercentage)
                    Next
                End If
            End With
        Catch ex As Exception
            ' The error handler gets the exception with the same True flag used by every saver in
            ' this file.
            gf_SaveCostRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Saves unrealised profit rows through Finproc_M_InvTELNODORSetup_UnrealProfInsert. UPRCf and
    ''' DispAmt share their column names with the transaction grid, but here they are read from this
    ''' grid's own cells.
    ''' </summary>
    Private Function gf_SaveUnrealProfRecord(ByRef sFinCode As String, ByRef dgvUnrealProf As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim sSql As String = ""
        ' This saver sends ten parameters, one fewer than the transaction, sales and cost savers.
        Dim cmd_FinInvTELNODORSetupCode, cmd_Fin_Year_Code, cmd_Fin_Period_Code, cmd_PercentageCompletion, cmd_UPRCf, cmd_AccUPRRecognisedBf, cmd_Recognised, cmd_AccUPRRecognisedCf, cmd_NetUPR, cmd_DispAmt As SqlParameter
        Dim i As Integer
        Try
            ' The result starts as True, so an empty unrealised profit grid returns True.
            gf_SaveUnrealProfRecord = True

            sSql = "Finproc_M_InvTELNODORSetup_UnrealProfInsert"

            cmd_FinInvTELNODORSetupCode = New SqlParameter("@Fin_InvTELNODORSetupCode", SqlDbType.Int)
            cmd_Fin_Year_Code = New SqlParameter("@Fin_Year_Code", SqlDbType.Int)
            cmd_Fin_Period_Code = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            cmd_PercentageCompletion = New SqlParameter("@PercentageCompletion", SqlDbType.Decimal)
            ' This @UPRCf parameter is a separate object from the one in gf_SaveTranxRecord, and
            ' it is filled from this grid's own UPRCf cell.
            cmd_UPRCf = New SqlParameter("@UPRCf", SqlDbType.Decimal)
            cmd_AccUPRRecognisedBf = New SqlParameter("@AccUPRRecognisedBf", SqlDbType.Decimal)
            cmd_Recognised = New SqlParameter("@Recognised", SqlDbType.Decimal)
            cmd_AccUPRRecognisedCf = New SqlParameter("@AccUPRRecognisedCf", SqlDbType.Decimal)
            cmd_NetUPR = New SqlParameter("@NetUPR", SqlDbType.Decimal)
            cmd_DispAmt = New SqlParameter("@DispAmt", SqlDbType.Decimal)

            With dgvUnrealProf
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1 'Add datagridview record to database
                        cmd_FinInvTELNODORSetupCode.Value = sFinCode
                        cmd_Fin_Year_Code.Value = .Rows(i).Cells("Fin_Year_Code").Value
                        cmd_Fin_Period_Code.Value = .Rows(i).Cells("Fin_Period_Code").Value
                        ' The completion percentage is bound as Decimal and wrapped in
                        ' IsDBNumberNull like the amounts that follow.
                        cmd_PercentageCompletion.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("PercentageCompletion").Value)
                        cmd_UPRCf.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("UPRCf").Value)
                        cmd_AccUPRRecognisedBf.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("AccUPRRecognisedBf").Value)
                        cmd_Recognised.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("Recognised").Value)
                        cmd_AccUPRRecognisedCf.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("AccUPRRecognisedCf").Value)
                        cmd_NetUPR.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("NetUPR").Value)
                        ' DispAmt is read from this grid's own DispAmt column, not from the
                        ' transaction grid.
                        cmd_DispAmt.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("DispAmt").Value)

                        ' One call per row. If a row throws, the remaining rows are not sent, and
                        ' rows already inserted stay in place.
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, cmd_FinInvTELNODORSetupCode, cmd_Fin_Year_Code, cmd_Fin_Period_Code, cmd_PercentageCompletion, cmd_UPRCf, cmd_AccUPRRecognisedBf, cmd_Recognised, cmd_AccUPRRecognisedCf, cmd_NetUPR, cmd_DispAmt)
                    Next
                End If
            End With
        Catch ex As Exception
            ' The caller sees only False; the exception itself does not propagate.
            gf_SaveUnrealProfRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Saves deferred tax asset rows through Finproc_M_InvTELNODORSetup_DTAInsert, one call per row. It
    ''' uses the same rules: an empty grid returns True, and the first failure stops the loop and
    ''' returns False.
    ''' </summary>
    Private Function gf_SaveDTARecord(ByRef sFinCode As String, ByRef dgvDTA As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim sSql As String = ""
        ' This saver sends nine parameters: the three keys and six DTA amounts.
        Dim cmd_FinInvTELNODORSetupCode, cmd_Fin_Year_Code, cmd_Fin_Period_Code, cmd_DTABalBf, cmd_DTAAdj, cmd_DTAUPR, cmd_DTATaxRateChanges, cmd_DTAUPRRecognised, cmd_DTABalCf As SqlParameter
        Dim i As Integer
        Try
            ' The result starts as True, so an empty DTA grid returns True.
            gf_SaveDTARecord = True

            sSql = "Finproc_M_InvTELNODORSetup_DTAInsert"

            cmd_FinInvTELNODORSetupCode = New SqlParameter("@Fin_InvTELNODORSetupCode", SqlDbType.Int)
            cmd_Fin_Year_Code = New SqlParameter("@Fin_Year_Code", SqlDbType.Int)
            cmd_Fin_Period_Code = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            cmd_DTABalBf = New SqlParameter("@DTABalBf", SqlDbType.Decimal)
            cmd_DTAAdj = New SqlParameter("@DTAAdj", SqlDbType.Decimal)
            cmd_DTAUPR = New SqlParameter("@DTAUPR", SqlDbType.Decimal)
            cmd_DTATaxRateChanges = New SqlParameter("@DTATaxRateChanges", SqlDbType.Decimal)
            cmd_DTAUPRRecognised = New SqlParameter("@DTAUPRRecognised", SqlDbType.Decimal)
            cmd_DTABalCf = New SqlParameter("@DTABalCf", SqlDbType.Decimal)

            With dgvDTA
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1 'Add datagridview record to database
                        cmd_FinInvTELNODORSetupCode.Value = sFinCode
                        cmd_Fin_Year_Code.Value = .Rows(i).Cells("Fin_Year_Code").Value
                        cmd_Fin_Period_Code.Value = .Rows(i).Cells("Fin_Period_Code").Value
                        ' The DTA amounts go through IsDBNumberNull, while the year and period
                        ' keys above are copied raw.
                        cmd_DTABalBf.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("DTABalBf").Value)
                        cmd_DTAAdj.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("DTAAdj").Value)
                        cmd_DTAUPR.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("DTAUPR").Value)
                        cmd_DTATaxRateChanges.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("DTATaxRateChanges").Value)
                        cmd_DTAUPRRecognised.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("DTAUPRRecognised").Value)
                        cmd_DTABalCf.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("DTABalCf").Value)

                        ' The six DTA parameter objects follow the three keys in the same order
                        ' they were created.
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, cmd_FinInvTELNODORSetupCode, cmd_Fin_Year_Code, cmd_Fin_Period_Code, cmd_DTABalBf, cmd_DTAAdj, cmd_DTAUPR, cmd_DTATaxRateChanges, cmd_DTAUPRRecognised, cmd_DTABalCf)
                    Next
                End If
            End With
        Catch ex As Exception
            ' The error is reported and swallowed here, and False is returned to the caller.
            gf_SaveDTARecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Runs Movement_InvTELNODOR_Schedule_LinkProcess for GroupId and sFinCode, but only when
    ''' M_InvTELNODORSetup_Main already has a row with that GroupCode and
    ''' Fin_LinkInvTELNODORSetupCode. It returns True when no such row exists or the procedure
    ''' completes. It returns False after a reported error.
    ''' </summary>
    Private Function gf_SaveLinkRecord(ByRef sFinCode As String) As Boolean
        Dim sSql As String = ""
        Dim dsMain As DataSet
        Dim sSqlSelect As String

        Dim cmd_GroupCode, cmd_Fin_LinkInvTELNODORSetupCode As SqlParameter

        Try
            ' The result starts as True, so finding no matching main row is not treated as a
            ' failure.
            gf_SaveLinkRecord = True

            sSql = "Movement_InvTELNODOR_Schedule_LinkProcess"
            dsMain = New DataSet

            cmd_GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            cmd_Fin_LinkInvTELNODORSetupCode = New SqlParameter("@Fin_LinkInvTELNODORSetupCode", SqlDbType.Int)

            ' GroupId is read when this method runs, so the group must already be set at that
            ' point.
            cmd_GroupCode.Value = GroupId
            ' The link code goes into an Int parameter, so a code that is not numeric makes the
            ' procedure call throw. The text query below compares it as a quoted string.
            cmd_Fin_LinkInvTELNODORSetupCode.Value = sFinCode

            ' Both values are turned into text, and every single quote is doubled so each value
            ' stays inside its quoted literal. WITH (NOLOCK) reads without waiting on locks, so it
            ' can see rows from transactions that have not committed.
            sSqlSelect = "SELECT * FROM M_InvTELNODORSetup_Main WITH (NOLOCK) WHERE GroupCode = '" & Replace(CStr(cmd_GroupCode.Value), "'", "''") & "' AND Fin_LinkInvTELNODORSetupCode = '" & Replace(sFinCode, "'", "''") & "'"
            dsMain = clsConnection.gf_ExecuteDataset(sSqlSelect)

            ' If no result table comes back, the link procedure is skipped and the function still
            ' returns True.
            If dsMain.Tables.Count > 0 Then
                With dsMain.Tables(0)
                    If .Rows.Count > 0 Then
                        ' The procedure is called once with the same two parameters the lookup
                        ' matched, however many rows were found; for example, 3 matching rows
                        ' still lead to a single call.
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, cmd_GroupCode, cmd_Fin_LinkInvTELNODORSetupCode)
                    End If
                End With
            End If

        Catch ex As Exception
            ' The error is passed to gclsError and then swallowed, so the caller sees only False.
            gf_SaveLinkRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function
#End Region

End Class
