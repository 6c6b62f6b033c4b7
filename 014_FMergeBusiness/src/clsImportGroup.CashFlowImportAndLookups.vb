' Imports a cash-flow statement held in a DataSet into the database for the current company
' (gCompanyCode) and login. For each row of Trx_CashFlow_Main, pf_ImportCashFlowMain turns the
' imported fiscal year and period, sub-group, entity and sub-category into local codes, inserts
' the header through a stored procedure and reads the new header code back from an output
' parameter. It then picks a currency rate and passes the imported header code, the new code and
' the rate to four detail importers. Each detail importer copies the matching rows of its own
' table and divides the amounts by the rate. The lookup helpers build SQL text against master
' tables filtered by gCompanyCode; most return Nothing when no row matches, while
' pf_RetrieveCOALevelTwo creates the missing row, and all of them hand exceptions to gclsError.
Option Strict Off
Option Explicit On

Imports DrateTix
Imports System.Data.SqlClient

Partial Public Class clsImportGroup
    Inherits clsData

#Region "Cash Flow Statement"

    ''' <summary>
    ''' Returns False only when an exception escapes the loop. The loop then stops at that header,
    ''' and the headers and details inserted before the failure are not undone by this method.
    ''' </summary>
    Private Function pf_ImportCashFlowMain(ByRef ldataset As DataSet, ByVal txtCurRate As FMerge_NumberBox) As Boolean
        Dim blnResult As Boolean
        Dim ldatatable_main As DataTable
        ' The parameters are created once and reused for every header row. Each input value is
        ' reassigned on every pass, so nothing carries over from the previous header except
        ' through pParam9, which is reset below.
        Dim pParam3, pParam4, pParam5, pParam6, pParam7, pParam8, pParam9 As SqlParameter
        Dim i As Integer
        Dim dCurRate As Double

        Try
            blnResult = True

            ldatatable_main = New DataTable

            pParam3 = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            pParam4 = New SqlParameter("@GroupCode", SqlDbType.Int)
            pParam5 = New SqlParameter("@SubGroup_Code", SqlDbType.Int)
            pParam6 = New SqlParameter("@Entity_Code", SqlDbType.NVarChar)
            pParam7 = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.NVarChar)
            pParam8 = New SqlParameter("@LoginId", SqlDbType.Int)
            pParam9 = New SqlParameter("@Fin_CashFlowCodeReturn", SqlDbType.Int)

            ' IndexOf returns -1 when the table is absent, and Item(-1) then throws, so a DataSet
            ' without Trx_CashFlow_Main makes the method return False.
            ldatatable_main = ldataset.Tables.Item(ldataset.Tables.IndexOf("Trx_CashFlow_Main"))

            With ldatatable_main
                For i = 0 To .Rows.Count - 1
                    ' The output parameter is reset before each call so the previous header's
                    ' returned code is not left in place; the procedure's output replaces it after
                    ' the call.
                    pParam9.Direction = ParameterDirection.Output
                    pParam9.Value = ""

                    pParam9.Value = 0

                    ' This resolves the fiscal year and period text to a local period code, or
                    ' Nothing when either is not found.
                    pParam3.Value = pf_RetrievePeriod(.Rows(i).Item("FiscalYear"), .Rows(i).Item("FiscalPeriod"))
                    pParam4.Value = gCompanyCode
                    ' The sub-group description is resolved through the same M_Entity_Main lookup
                    ' as the entity, so both codes come from one master table. An unmatched
                    ' description gives Nothing.
                    pParam5.Value = pf_RetrieveEntity(clsExtended.IsDBStrNull(.Rows(i).Item("SubGroup_Desc")))
                    pParam6.Value = pf_RetrieveEntity(clsExtended.IsDBStrNull(.Rows(i).Item("Entity_Desc")))
                    pParam7.Value = pf_RetrieveSubCategory(ldataset, .Rows(i).Item("Fin_SubCategoryCode"))
                    pParam8.Value = gLoginId

                    ' After this call, pParam9.Value holds the newly inserted header code. The
                    ' detail importers receive it as sFinCashFlowCode and attach every detail row
                    ' to it.
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_CashFlow_MainInsert", pParam3, pParam4, pParam5, pParam6, pParam7, pParam8, pParam9)

                    ' A sub-group that resolves to a code takes priority over the entity for the
                    ' currency rate. A rate of 0 or less is not applied, so dCurRate stays 1 for that
                    ' header and the amounts are not converted.
                    dCurRate = 1
                    If clsExtended.IsDBStrNull(pParam5.Value) > "" Then
                        If clsExtended.gf_RetrieveCurrency(pParam5.Value, "") > 0 Then
                            dCurRate = clsExtended.gf_RetrieveCurrency(pParam5.Value, "")
                        End If
                    Else
                        If clsExtended.gf_RetrieveCurrency(pParam6.Value, "") > 0 Then
                            dCurRate = clsExtended.gf_RetrieveCurrency(pParam6.Value, "")
                        End If
                    End If

                    ' Details are linked by the imported header code and stored under the new
                    ' code. Each importer runs only if the one before returned True, but a False
                    ' result does not change blnResult. Worked example: an entity rate of 1.25 and
                    ' an imported Amount of 500 store 400 as Amount, 1.25 as Forex_Rate and 500 as
                    ' Forex_Amount.
                    If pf_ImportMovementDetail(ldataset, .Rows(i).Item("Fin_CashFlowCode"), pParam9.Value, dCurRate) Then
                        If pf_ImportTransferDetail(ldataset, .Rows(i).Item("Fin_CashFlowCode"), pParam9.Value, dCurRate) Then
                            If pf_ImportIncomeExpenditureDetail(ldataset, .Rows(i).Item("Fin_CashFlowCode"), pParam9.Value, dCurRate) Then
                                If pf_ImportIncreaseDecreaseDetail(ldataset, .Rows(i).Item("Fin_CashFlowCode"), pParam9.Value, dCurRate) Then
                                    blnResult = True
                                End If
                            End If
                        End If
                    End If

                Next
            End With

        Catch ex As Exception
            blnResult = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

        Return blnResult
    End Function

    ''' <summary>
    ''' Copies every movement row of one imported header, including rows with a zero amount. The
    ''' whole table is scanned once per header, so the cost grows with headers times detail rows.
    ''' </summary>
    Private Function pf_ImportMovementDetail(ByRef ldataset As DataSet, ByVal sImportedCashFlowCode As String, ByRef sFinCashFlowCode As String, ByVal dCurRate As Double) As Boolean
        Dim blnResult As Boolean
        Dim ldatatable As DataTable
        Dim pParam1, pParam2, pParam3, pParam4, pParam5 As SqlParameter
        Dim i As Integer

        Try
            pParam1 = New SqlParameter("@Fin_CashFlowCode", SqlDbType.Int)
            pParam2 = New SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)
            pParam3 = New SqlParameter("@Amount", SqlDbType.Decimal)
            pParam4 = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            pParam5 = New SqlParameter("@Forex_Amount", SqlDbType.Decimal)

            ' A missing table makes Item(-1) throw, and the method then returns False.
            ldatatable = ldataset.Tables.Item(ldataset.Tables.IndexOf("Trx_CashFlow_Details_Movement"))
            blnResult = True

            With ldatatable
                For i = 0 To .Rows.Count - 1
                    ' A row belongs to this header only when its imported Fin_CashFlowCode equals
                    ' the one passed in by the caller.
                    If sImportedCashFlowCode = .Rows(i).Item("Fin_CashFlowCode") Then
                        pParam1.Value = sFinCashFlowCode
                        ' The transaction header code is looked up from the row's imported
                        ' cash-flow code through pf_RetrieveTransactionHeader.
                        pParam2.Value = pf_RetrieveTransactionHeader(ldataset, .Rows(i).Item("Fin_CashFlowCode"))
                        ' The caller passes either 1 or a positive rate, so this never divides by
                        ' zero. Example: an Amount of 1500 at rate 1.5 is stored as 1000.
                        pParam3.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("Amount")) / dCurRate
                        pParam4.Value = dCurRate
                        ' Forex_Amount receives the raw cell, unconverted and without the null
                        ' handling applied to Amount.
                        pParam5.Value = .Rows(i).Item("Amount")

                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_CashFlow_Details_MovementInsert", pParam1, pParam2, pParam3, pParam4, pParam5)

                    End If
                Next
            End With

        Catch ex As Exception
            blnResult = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

        Return blnResult
    End Function

    ''' <summary>
    ''' Copies the transfer rows of one imported header. Each row's account is resolved to a
    ''' level-four chart-of-accounts code from its imported code, COA code and description, and rows
    ''' whose converted amount is zero are not inserted.
    ''' </summary>
    Private Function pf_ImportTransferDetail(ByRef ldataset As DataSet, ByVal sImportedCashFlowCode As String, ByRef sFinCashFlowCode As String, ByVal dCurRate As Double) As Boolean
        Dim blnResult As Boolean
        Dim ldatatable As DataTable
        Dim pParam1, pParam2, pParam3, pParam4, pParam5 As SqlParameter
        Dim i As Integer

        Try
            pParam1 = New SqlParameter("@Fin_CashFlowCode", SqlDbType.Int)
            pParam2 = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            pParam3 = New SqlParameter("@Amount", SqlDbType.Decimal)
            pParam4 = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            pParam5 = New SqlParameter("@Forex_Amount", SqlDbType.Decimal)

            ldatatable = ldataset.Tables.Item(ldataset.Tables.IndexOf("Trx_CashFlow_Details_Transfer"))
            blnResult = True

            With ldatatable
                For i = 0 To .Rows.Count - 1
                    If sImportedCashFlowCode = .Rows(i).Item("Fin_CashFlowCode") Then
                        pParam1.Value = sFinCashFlowCode
                        pParam2.Value = pf_RetrieveCOALevelFour(ldataset, .Rows(i).Item("Fin_COA_Code"), .Rows(i).Item("COA_Code"), .Rows(i).Item("Description"))
                        pParam3.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("Amount")) / dCurRate
                        pParam4.Value = dCurRate
                        pParam5.Value = .Rows(i).Item("Amount")

                        ' The rate is always positive, so the converted amount is zero exactly
                        ' when the stored amount is zero.
                        If pParam3.Value <> 0 Then
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_CashFlow_Details_TransferInsert", pParam1, pParam2, pParam3, pParam4, pParam5)
                        End If
                    End If
                Next
            End With

        Catch ex As Exception
            blnResult = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

        Return blnResult
    End Function

    ''' <summary>
    ''' Follows the same steps as pf_ImportTransferDetail, including skipping zero amounts, but
    ''' reads the income/expenditure table and calls its own insert procedure.
    ''' </summary>
    Private Function pf_ImportIncomeExpenditureDetail(ByRef ldataset As DataSet, ByVal sImportedCashFlowCode As String, ByRef sFinCashFlowCode As String, ByVal dCurRate As Double) As Boolean
        Dim blnResult As Boolean
        Dim ldatatable As DataTable
        Dim pParam1, pParam2, pParam3, pParam4, pParam5 As SqlParameter
        Dim i As Integer

        Try
            pParam1 = New SqlParameter("@Fin_CashFlowCode", SqlDbType.Int)
            pParam2 = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            pParam3 = New SqlParameter("@Amount", SqlDbType.Decimal)
            pParam4 = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            pParam5 = New SqlParameter("@Forex_Amount", SqlDbType.Decimal)

            ldatatable = ldataset.Tables.Item(ldataset.Tables.IndexOf("Trx_CashFlow_Details_IncomeExpenditure"))
            blnResult = True

            With ldatatable
                For i = 0 To .Rows.Count - 1
                    If sImportedCashFlowCode = .Rows(i).Item("Fin_CashFlowCode") Then
                        pParam1.Value = sFinCashFlowCode
                        pParam2.Value = pf_RetrieveCOALevelFour(ldataset, .Rows(i).Item("Fin_COA_Code"), .Rows(i).Item("COA_Code"), .Rows(i).Item("Description"))
                        pParam3.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("Amount")) / dCurRate
                        pParam4.Value = dCurRate
                        pParam5.Value = .Rows(i).Item("Amount")

                        If pParam3.Value <> 0 Then
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_CashFlow_Details_IncomeExpenditureInsert", pParam1, pParam2, pParam3, pParam4, pParam5)
                        End If
                    End If
                Next
            End With

        Catch ex As Exception
            blnResult = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

        Return blnResult
    End Function

    ''' <summary>
    ''' Follows the same steps as pf_ImportMovementDetail against the increase/decrease table. Zero
    ''' amounts are inserted here too.
    ''' </summary>
    Private Function pf_ImportIncreaseDecreaseDetail(ByRef ldataset As DataSet, ByVal sImportedCashFlowCode As String, ByRef sFinCashFlowCode As String, ByVal dCurRate As Double) As Boolean
        Dim blnResult As Boolean
        Dim ldatatable As DataTable
        Dim pParam1, pParam2, pParam3, pParam4, pParam5 As SqlParameter
        Dim i As Integer

        Try
            pParam1 = New SqlParameter("@Fin_CashFlowCode", SqlDbType.Int)
            pParam2 = New SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)
            pParam3 = New SqlParameter("@Amount", SqlDbType.Decimal)
            pParam4 = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            pParam5 = New SqlParameter("@Forex_Amount", SqlDbType.Decimal)

            blnResult = True

            ldatatable = ldataset.Tables.Item(ldataset.Tables.IndexOf("Trx_CashFlow_Details_IncreaseDecrease"))

            With ldatatable
                For i = 0 To .Rows.Count - 1
                    If sImportedCashFlowCode = .Rows(i).Item("Fin_CashFlowCode") Then
                        pParam1.Value = sFinCashFlowCode
                        pParam2.Value = pf_RetrieveTransactionHeader(ldataset, .Rows(i).Item("Fin_CashFlowCode"))
                        pParam3.Value = clsExtended.IsDBNumberNull(.Rows(i).Item("Amount")) / dCurRate
                        pParam4.Value = dCurRate
                        pParam5.Value = .Rows(i).Item("Amount")

                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_CashFlow_Details_IncreaseDecreaseInsert", pParam1, pParam2, pParam3, pParam4, pParam5)
                    End If
                Next
            End With

        Catch ex As Exception
            blnResult = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

        Return blnResult
    End Function

    ''' <summary>
    ''' Resolves the period in two queries: fiscal year text to Fin_Year_Code in M_Year, then that
    ''' year code plus the fiscal period text to Fin_Period_Code in M_Period. Doubling single quotes
    ''' keeps an apostrophe inside the SQL string literal.
    ''' </summary>
    Private Function pf_RetrievePeriod(ByRef sYear As String, ByRef sPeriod As String) As String
        Dim ldataset, ldataset1 As DataSet
        Dim sSQLCmd As String

        Try
            sSQLCmd = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) WHERE " & _
                      "FiscalYear ='" & Replace(sYear, "'", "''") & "' AND GroupCode= '" & gCompanyCode & "'"
            ldataset = gf_ExecuteDataset(sSQLCmd)

            ' When the year is not found, control falls past End Try and the function returns
            ' Nothing.
            If ldataset.Tables(0).Rows.Count > 0 Then
                sSQLCmd = "SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) WHERE " & _
                           "Fin_Year_Code ='" & Replace(ldataset.Tables(0).Rows(0).Item("Fin_Year_Code").ToString(), "'", "''") & "' AND " & _
                           "FiscalPeriod= '" & Replace(sPeriod, "'", "''") & "' AND GroupCode= '" & gCompanyCode & "'"
                ldataset1 = gf_ExecuteDataset(sSQLCmd)

                ' When the year exists but the period does not, Rows(0) throws. The handler logs
                ' it and the function returns Nothing.
                Return ldataset1.Tables(0).Rows(0).Item("Fin_Period_Code")
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Maps a period code from the imported data to the local code. It finds the imported M_Period
    ''' row, takes its FiscalYear and FiscalPeriod text and looks up the matching local period
    ''' through a join of M_Period and M_Year.
    ''' </summary>
    Private Function pf_NewRetrievePeriod(ByRef lDataSet As DataSet, ByRef sPeriod As String) As String
        Dim sSQLCmd As String
        Dim mlDataSet As DataSet
        Dim dt As DataTable
        Dim dr() As DataRow

        Try
            dt = New DataTable

            dt = lDataSet.Tables(lDataSet.Tables.IndexOf("M_Period"))

            ' The value goes into the filter expression unquoted, so sPeriod must be numeric text.
            ' No match leaves dr empty, dr(0) throws, and the function returns Nothing.
            dr = dt.Select("Fin_Period_Code = " & sPeriod)

            sSQLCmd = "SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) INNER JOIN M_Year WITH (NOLOCK) ON " & _
                        "M_Period.Fin_Year_Code = M_Year.Fin_Year_Code WHERE FiscalYear = '" & Replace(dr(0).Item("FiscalYear").ToString(), "'", "''") & "' AND " & _
                        "FiscalPeriod = '" & Replace(dr(0).Item("FiscalPeriod").ToString(), "'", "''") & "' AND M_Period.GroupCode = " & gCompanyCode

            mlDataSet = gf_ExecuteDataset(sSQLCmd)

            Return mlDataSet.Tables(0).Rows(0).Item("Fin_Period_Code")

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Looks up an entity code by exact description within the company. An unmatched description
    ''' returns Nothing.
    ''' </summary>
    Private Function pf_RetrieveEntity(ByRef sFinEntityDesc As String) As String
        Dim ldataset As DataSet
        Dim sSQLCmd As String

        Try
            sSQLCmd = "SELECT Fin_Entity_Main_Code FROM M_Entity_Main WITH (NOLOCK) WHERE " & _
                      "Description ='" & Replace(sFinEntityDesc, "'", "''") & "' AND Group_Code= '" & gCompanyCode & "'"
            ldataset = gf_ExecuteDataset(sSQLCmd)

            If ldataset.Tables(0).Rows.Count > 0 Then
                ' When several entities share a description, the last row returned is used.
                Return ldataset.Tables(0).Rows(ldataset.Tables(0).Rows.Count - 1).Item("Fin_Entity_Main_Code")
            End If

        Catch ex As Exception
            pf_RetrieveEntity = Nothing
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Requires both the description and the level-one code to match within the company, and takes
    ''' the first row. Otherwise it returns Nothing.
    ''' </summary>
    Private Function pf_RetrieveCOALevelOne(ByVal sFinCOACode As String, ByVal sFinCOADesc As String) As String
        Dim ldataset As DataSet
        Dim sSQLCmd As String

        Try
            sSQLCmd = "SELECT Fin_COA_LevelOne_Code FROM M_COA_LevelOne WITH (NOLOCK) WHERE Description ='" & Replace(sFinCOADesc, "'", "''") & "' AND " & _
                         "COA_LevelOne_Code ='" & Replace(sFinCOACode, "'", "''") & "' AND GroupCode= '" & gCompanyCode & "'"
            ldataset = gf_ExecuteDataset(sSQLCmd)

            If ldataset.Tables(0).Rows.Count > 0 Then
                Return ldataset.Tables(0).Rows(0).Item("Fin_COA_LevelOne_Code")
            End If

        Catch ex As Exception
            pf_RetrieveCOALevelOne = Nothing
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Finds a level-two account by description and code, or creates it when none exists. The
    ''' imported code and the DataSet are passed on only for the create path.
    ''' </summary>
    Private Function pf_RetrieveCOALevelTwo(ByRef lDataset As DataSet, ByRef sImportedFinCOACode As String, ByRef sFinCOACode As String, ByRef sFinCOADesc As String) As String
        Dim sSQLCmd As String
        Dim lDSDetails As DataSet

        Try
            sSQLCmd = "SELECT Fin_COA_LevelTwo_Code FROM M_COA_LevelTwo WITH (NOLOCK) WHERE Description ='" & Replace(sFinCOADesc, "'", "''") & "' AND " & _
            "COA_LevelTwo_Code ='" & Replace(sFinCOACode, "'", "''") & "' AND GroupCode= '" & gCompanyCode & "'"
            lDSDetails = gf_ExecuteDataset(sSQLCmd)

            If lDSDetails.Tables(0).Rows.Count > 0 Then
                Return lDSDetails.Tables(0).Rows(0).Item("Fin_COA_LevelTwo_Code")
            Else
                ' The result of the insert is returned as the level-two code, so callers get a
                ' code whether the row existed or not, unless the insert itself fails.
                Return pf_InsertCOALevelTwo(lDataset, sImportedFinCOACode, sFinCOACode, sFinCOADesc)
            End If

        Catch ex As Exception
            pf_RetrieveCOALevelTwo = Nothing
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#End Region

End Class
