' Saves imported intercompany stock data for one period. First, a header table is built from the
' distinct entity keys (EntityCode, IsReference, SubGroupCode) found in the selling, purchase and
' unrealised-profit detail tables. Next, each header is given the code of any stored main record
' for that key and period. Then gf_SaveRecord writes each header and its detail rows. Each header
' is saved in its own transaction: it inserts or updates the main record, writes an audit entry
' and inserts the detail rows. If a later header fails, earlier headers stay committed. A separate
' query sums quantities from earlier periods of the same financial year.
Imports FMergeBusiness
Imports System.Data.SqlClient
Imports DrateTix
Imports Microsoft.Office.Interop

Partial Public Class clsTrxAdvIntercoStockImportBatch
    Inherits clsData

    ''' <summary>
    ''' Returns the quantity already imported in earlier periods of the same financial year for this
    ''' entity, stock code, price and dealing entity. It reads the selling table when blnSell is
    ''' True and the purchase table otherwise. Rows with a manual rate or manual value are left out.
    ''' Returns 0 when nothing matches; an error is passed to the caller.
    ''' </summary>
    Private Function gf_RetrievePreviousYTD( _
                    ByRef blnSell As Boolean, _
                    ByRef sEntityCode As String, _
                    ByRef sIsReference As String, _
                    ByRef sFin_Period_Code As String, _
                    ByRef sFin_Adv_StockCode As String, _
                    ByRef sPrice As String, _
                    ByRef sDealingEntityCode As String, _
                    ByRef sDealIsReference As String, _
                    ByRef sSubGroupCode As String) As Decimal
        Dim dblPrevYtd As Decimal = 0
        Dim sSql As String = ""
        Dim sTable As String = ""
        Dim dstTemp As DataSet = New DataSet

        ' The table name is built into the SQL text, so only these two fixed names can reach the
        ' query.
        If blnSell = True Then
            sTable = "Trx_AdvInterco_Stock_Import_Detail_Selling"
        Else
            sTable = "Trx_AdvInterco_Stock_Import_Detail_Purchase"
        End If


        ' Joins each main record to its detail rows and to M_Period. It keeps periods whose code
        ' sorts below the given one and whose year equals that period's year. If the period code
        ' is unknown, the subquery gives NULL and the year is compared with 0. Price is compared
        ' as text against the database function's truncated output, so sPrice must be in that same
        ' text form. Any IsReference or DealIsReference other than exactly "No" counts as '1'.
        ' Quotes are doubled in caller values; GroupId is inserted as is.
        sSql = "SELECT ISNULL(SUM(ISNULL(B.Quantity,0)),0) AS Quantity " & _
                    "FROM Trx_AdvInterco_Stock_Import_Main A WITH (NOLOCK)" & _
                    " INNER JOIN " & sTable & " B WITH (NOLOCK)" & _
                    " ON " & _
                    "     A.Fin_AdvInterco_stockImport_Code = B.Fin_AdvInterco_stockImport_Code " & _
                    "     INNER JOIN M_Period C WITH (NOLOCK) ON A.Fin_Period_Code = C.Fin_Period_Code " & _
                    "WHERE A.GroupCode = '" & clsData.GroupId & "' AND EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND " & _
                    "      IsReference = '" & IIf(sIsReference = "No", "0", "1") & "' AND A.Fin_Period_Code < '" & Replace(sFin_Period_Code, "'", "''") & "' AND " & _
                    "      Fin_Year_Code = ISNULL((SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                    "                              WHERE Fin_Period_Code = '" & Replace(sFin_Period_Code, "'", "''") & "'),0) AND ISNULL(ManualRate,0) = 0 AND " & _
                    "      ISNULL(ManualValue,0) = 0 AND Fin_Adv_StockCode = '" & Replace(sFin_Adv_StockCode, "'", "''") & "' AND " & _
                    "      dbo.Fin_TruncateNumber(ISNULL(Price,0)) = '" & Replace(sPrice, "'", "''") & "' AND Fin_Dealing_Entity_Code = '" & Replace(sDealingEntityCode, "'", "''") & "' AND " & _
                    "      DealIsReference = '" & IIf(sDealIsReference = "No", "0", "1") & "'"

        ' An empty sub group adds no filter, so rows from every sub group of the entity are summed
        ' together.
        If sSubGroupCode <> "" Then
            sSql += " AND SubGroupCode = '" & Replace(sSubGroupCode, "'", "''") & "'"
        End If


        dstTemp = clsConnection.gf_ExecuteDataset(sSql)

        With dstTemp

            If .Tables.Count > 0 Then

                With .Tables(0)

                    If .Rows.Count > 0 Then
                        ' An aggregate with no GROUP BY returns one row even when nothing matches.
                        ' The outer ISNULL turns the empty SUM into 0, so CDec receives a number
                        ' rather than DBNull.
                        dblPrevYtd = CDec(.Rows(0)(0))
                    End If

                End With

            End If

        End With

        Return dblPrevYtd

    End Function

    ''' <summary>
    ''' Adds header rows to dtblAdvIntercoImportMain for every entity key in the selling, purchase
    ''' and unrealised-profit tables, in that order. It stops at the first table that fails, and
    ''' rows added before the failure stay in the main table.
    ''' </summary>
    Public Function gf_RetrieveDistinctData(ByRef dtblAdvIntercoImportMain As DataTable, _
                                            ByRef dtblAdvIntercoImportSeliing As DataTable, _
                                            ByRef dtblAdvIntercoImportPurchase As DataTable, _
                                            ByRef dtblAdvIntercoImportUnrealProf As DataTable) As Boolean
        Try

            ' Defaults to True, so running all three merges without failure returns True.
            gf_RetrieveDistinctData = True

            If gf_RetrieveDistinctDataDeatil(dtblAdvIntercoImportMain, dtblAdvIntercoImportSeliing) = False Then
                gf_RetrieveDistinctData = False
                Exit Function
            End If

            If gf_RetrieveDistinctDataDeatil(dtblAdvIntercoImportMain, dtblAdvIntercoImportPurchase) = False Then
                gf_RetrieveDistinctData = False
                Exit Function
            End If

            If gf_RetrieveDistinctDataDeatil(dtblAdvIntercoImportMain, dtblAdvIntercoImportUnrealProf) = False Then
                gf_RetrieveDistinctData = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    Private Function gf_RetrieveDistinctDataDeatil(ByRef dtblAdvIntercoImportMain As DataTable, _
                                                   ByRef dtblTable As DataTable) As Boolean
        Try

            Dim dtblEntity As DataTable
            Dim dwList() As DataRow
            Dim I As Integer
            Dim drw As DataRow

            gf_RetrieveDistinctDataDeatil = True

            'get the entity between seling & purchase & unrealize profit & lost
            dtblEntity = dtblTable.DefaultView.ToTable(True, "EntityCode", "Entity", "IsReference", "SubGroupCode")

            With dtblEntity

                If .Rows.Count > 0 Then
                    For I = 0 To .Rows.Count - 1
                        'Check Entity exist in dtblAdvIntercoImportMain or not
                        dwList = dtblAdvIntercoImportMain.Select("EntityCode='" & Trim(.Rows(I)("EntityCode")) & "' AND IsReference='" & Trim(.Rows(I)("IsReference")) & "' AND SubGroupCode='" & Trim(.Rows(I)("SubGroupCode")) & "'")

                        If dwList.Length = 0 Then
                            'Entity not exist then add it into dtblAdvIntercoImportMain
                            drw = dtblAdvIntercoImportMain.NewRow

                            ' An empty code marks the header as new. gf_SaveRecord treats an empty
                            ' code as an insert unless gf_AssignFinAdvIntercostockImportCode later
                            ' fills it in.
                            drw("Fin_AdvInterco_stockImport_Code") = ""
                            drw("EntityCode") = Trim(.Rows(I)("EntityCode"))
                            drw("Entity") = Trim(.Rows(I)("Entity"))
                            drw("IsReference") = Trim(.Rows(I)("IsReference"))
                            drw("SubGroupCode") = Trim(.Rows(I)("SubGroupCode"))

                            dtblAdvIntercoImportMain.Rows.Add(drw)
                        End If
                    Next
                End If

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' For each header row, looks up a stored main record with the same entity, reference flag, sub
    ''' group and selected period, and writes its code into the row. This must run after the
    ''' distinct headers are built and before gf_SaveRecord, which chooses insert or update from
    ''' this column.
    ''' </summary>
    Public Function gf_AssignFinAdvIntercostockImportCode(ByRef dtblAdvIntercoImportMain As DataTable, _
                                                          ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try

            Dim I As Integer
            Dim sFinCode As String

            gf_AssignFinAdvIntercostockImportCode = True
            With dtblAdvIntercoImportMain

                If .Rows.Count > 0 Then
                    For I = 0 To .Rows.Count - 1

                        ' Reset for each row. The lookup leaves sFinCode untouched when nothing is
                        ' found, so a row without a stored record gets an empty code (insert),
                        ' even if it held a code before.
                        sFinCode = ""
                        If gf_ValidatedAdvIntercostockImport(Trim(.Rows(I)("EntityCode")), Trim(.Rows(I)("IsReference")), cboPeriod, sFinCode, Trim(.Rows(I)("SubGroupCode"))) = True Then
                            .Rows(I)("Fin_AdvInterco_stockImport_Code") = sFinCode
                        Else
                            ' The lookup returns False only when an error occurred. Rows before
                            ' this one have already had their codes written.
                            gf_AssignFinAdvIntercostockImportCode = False
                            Exit Function
                        End If
                    Next
                End If

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True whether or not a record exists. sFinCode is set only when one is found, to the
    ''' first row's code; otherwise it keeps what the caller passed. Errors go through the error
    ''' handler and return False. sContraEntityCode is matched against SubGroupCode, and that
    ''' filter is skipped when it is empty.
    ''' </summary>
    Private Function gf_ValidatedAdvIntercostockImport(ByRef sEntityCode As String, _
                                                       ByRef sIsReference As String, _
                                                       ByRef cboPeriod As FMerge_LookUp, _
                                                       ByRef sFinCode As String, _
                                                       ByRef sContraEntityCode As String) As Boolean
        Try

            gf_ValidatedAdvIntercostockImport = True

            Dim dstTrx_ValidatedAdvIntercostockImport As DataSet = New DataSet
            Dim blnIsReference As Boolean
            Dim sSql As String

            ' Only the exact text "No" means not a reference; any other value, including an empty
            ' string, is treated as a reference.
            If sIsReference = "No" Then
                blnIsReference = False
            Else
                blnIsReference = True
            End If

            ' Concatenating the Boolean puts 'True' or 'False' into the SQL, which SQL Server
            ' converts to a bit for the comparison. The tab only separates the table hint from
            ' WHERE. The period comes from the lookup's Fin_Period_Code column.
            sSql = "SELECT * FROM Trx_AdvInterco_Stock_Import_Main WITH (NOLOCK)" & vbTab & _
                    "WHERE GroupCode = '" & clsData.GroupId & "' AND IsReference = '" & blnIsReference & "' AND " & _
                    "      EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "' "

            ' An empty sub group adds no filter, so a record for any sub group of the entity in
            ' that period can match.
            If sContraEntityCode <> "" Then
                sSql += " AND SubGroupCode = '" & Replace(sContraEntityCode, "'", "''") & "'"
            End If

            dstTrx_ValidatedAdvIntercostockImport = clsConnection.gf_ExecuteDataset(sSql)

            With dstTrx_ValidatedAdvIntercostockImport

                If .Tables.Count > 0 Then

                    With .Tables(0)

                        If .Rows.Count > 0 Then
                            ' If several records match, only the first row's code is used.
                            sFinCode = CStr(.Rows(0)("Fin_AdvInterco_stockImport_Code"))
                        End If

                    End With

                End If

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves every header row through the private overload, passing each row's trimmed column
    ''' values. Each header commits on its own. The loop stops at the first header that fails, so
    ''' headers saved before it stay in the database and later ones are not attempted.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dtblAdvIntercoImportMain As DataTable, _
                                  ByRef dtblAdvIntercoImportSeliing As DataTable, _
                                  ByRef dtblAdvIntercoImportPurchase As DataTable, _
                                  ByRef dtblAdvIntercoImportUnrealProf As DataTable, _
                                  ByRef cboPeriod As FMerge_LookUp) As Boolean

        Try

            Dim I As Integer

            Dim sEntity As String
            Dim sFinCode As String
            Dim sEntityCode As String
            Dim sIsReference As String
            Dim sContraEntityCode As String

            gf_SaveRecord = True

            With dtblAdvIntercoImportMain

                For I = 0 To .Rows.Count - 1

                    sFinCode = Trim(clsExtended.IsDBStrNull(.Rows(I)("Fin_AdvInterco_stockImport_Code")))
                    sEntityCode = Trim(clsExtended.IsDBStrNull(.Rows(I)("EntityCode")))
                    sEntity = Trim(clsExtended.IsDBStrNull(.Rows(I)("Entity")))
                    sIsReference = Trim(clsExtended.IsDBStrNull(.Rows(I)("IsReference")))
                    sContraEntityCode = Trim(clsExtended.IsDBStrNull(.Rows(I)("SubGroupCode")))

                    If gf_SaveRecord(sFinCode, sEntityCode, sEntity, sIsReference, cboPeriod, sContraEntityCode, dtblAdvIntercoImportSeliing, _
                                     dtblAdvIntercoImportPurchase, dtblAdvIntercoImportUnrealProf) = False Then
                        gf_SaveRecord = False
                        Exit Function
                    End If
                Next

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Saves one header and its details as a single transaction. An empty sFinCode inserts a new
    ''' main record. Otherwise the stored entry is read for the audit text and deleted, then the
    ''' main record is updated. Next come the audit entry, the main stored procedure, and the
    ''' selling, purchase and unrealised-profit detail inserts. Any failure rolls back the whole
    ''' header.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                   ByRef sEntityCode As String, _
                                   ByRef sEntity As String, _
                                   ByRef sIsReference As String, _
                                   ByRef cboPeriod As FMerge_LookUp, _
                                   ByRef sContraEntityCode As String, _
                                   ByRef dtblAdvIntercoImportSeliing As DataTable, _
                                   ByRef dtblAdvIntercoImportPurchase As DataTable, _
                                   ByRef dtblAdvIntercoImportUnrealProf As DataTable) As Boolean

        Try

            Dim pprmGroupCode As SqlParameter 'Mandatory
            Dim pprmEntityCode As SqlParameter 'Mandatory
            Dim pprmFinPeriodCode As SqlParameter 'Mandatory
            Dim pprmLoginId As SqlParameter 'Mandatory
            Dim pprmIsReference As SqlParameter
            Dim pprmSubGroupCode As SqlParameter
            Dim pprmFin_Interco_IC_TrfCode As SqlParameter

            Dim sEvent As String = ""
            Dim sBefore_Old_Value As String = ""
            Dim sOld_fin_Entity As String = ""
            Dim sOld_Entity As String = ""
            Dim sOld_fin_IsReference As String = ""
            Dim sOld_Fin_Period_Code As String = ""
            Dim sOld_Period As String = ""
            Dim sSQL As String
            Dim sFin_Year_Code As String
            Dim sFin_Period_Code As String

            pprmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            pprmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int) 'Mandatory
            pprmFinPeriodCode = New SqlParameter("@FinPeriodCode", SqlDbType.Int) 'Mandatory
            pprmLoginId = New SqlParameter("@LoginId", SqlDbType.Int) 'Mandatory
            pprmIsReference = New SqlParameter("@IsReference", SqlDbType.Bit)
            pprmSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            pprmFin_Interco_IC_TrfCode = New SqlParameter("@Fin_AdvInterco_CodeReturn", SqlDbType.Int)

            'Begin Transaction
            clsConnection.gf_BeginTrans()

            'Main table
            If sFinCode = "" Then
                ' On insert, the last parameter is an output that the procedure fills with the new
                ' main code. The detail saves below read that value after execution.
                sSQL = "Finproc_Trx_AdvInterco_Stock_Import_MainInsert"
                pprmFin_Interco_IC_TrfCode.Direction = ParameterDirection.Output
                pprmFin_Interco_IC_TrfCode.Value = ""
                pprmFin_Interco_IC_TrfCode.Value = 0
                sEvent = "Insert"
            Else
                'Audit Trail
                pclsTrxAdvIntercoStockEntry.gf_RetrieveRecord(sFinCode, sOld_fin_Entity, sOld_Entity, sOld_Fin_Period_Code, sOld_Period, sOld_fin_IsReference)
                ' Compares old and new entity code and reference flag as one "code|flag" string.
                ' For example, old "E1|No" and new "E1|Yes" differ, so the audit text records the
                ' entity change using the display names.
                If sOld_fin_Entity & "|" & sOld_fin_IsReference <> sEntityCode & "|" & sIsReference Then
                    sBefore_Old_Value = "Entity / Reference entity has been change from """ & sOld_Entity & """ to """ & sEntity & """"
                End If

                ' A period change is appended on a new line after any entity message, so both
                ' changes can appear in one audit text.
                If sOld_Fin_Period_Code <> cboPeriod.Text("Fin_Period_Code") Then
                    If sBefore_Old_Value <> "" Then
                        sBefore_Old_Value += vbNewLine
                    End If
                    sBefore_Old_Value += "Transaction period has been change from """ & sOld_Period & """ to """ & cboPeriod.Text & """"
                End If
                sSQL = "Finproc_Trx_AdvInterco_Stock_Import_MainUpdate"

                ' On update, the last parameter is replaced by an input named
                ' @Fin_AdvInterco_stockImport_Code that carries the existing code. After execution
                ' its value is still sFinCode, so the detail rows are linked to the existing main
                ' record.
                pprmFin_Interco_IC_TrfCode = New SqlParameter("@Fin_AdvInterco_stockImport_Code", SqlDbType.Int)
                pprmFin_Interco_IC_TrfCode.Value = sFinCode

                ' Removes the stored entry for this code before the update and re-insert of
                ' details. On failure the transaction is rolled back and the function returns its
                ' default False.
                If pclsTrxAdvIntercoStockEntry.gf_DeleteRecord(sFinCode, False, "Trx_AdvInterco_Stock_Entry") = False Then
                    clsConnection.gf_RollbackTrans()
                    Exit Function
                End If

                sEvent = "Update"
            End If


            pprmGroupCode.Value = GroupId
            pprmEntityCode.Value = sEntityCode
            ' The reference flag and sub group sent to the procedure come from the sub group code,
            ' not from sIsReference. An empty sub group sends False and 0; a value such as "12"
            ' sends True and 12.
            If sContraEntityCode = "" Then
                pprmIsReference.Value = False
                pprmSubGroupCode.Value = 0
            Else
                pprmIsReference.Value = True
                pprmSubGroupCode.Value = sContraEntityCode
            End If
            pprmFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            pprmLoginId.Value = LoginId


            sFin_Period_Code = ""
            sFin_Year_Code = ""
            ' Splits the selected period into year and period codes, which are only used for the
            ' audit entry below.
            clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sFin_Year_Code, sFin_Period_Code)


            'Audit Trail
            If clsExtended.gf_AuditTrialInsert("Trx_AdvInterco_Stock_Entry", _
                                        "", _
                                        "", _
                                        "", _
                                        "", _
                                        "", _
                                        "", _
                                        "", _
                                        sEntity, _
                                        "", _
                                        "", _
                                        sFin_Year_Code, _
                                        sFin_Period_Code, _
                                        sBefore_Old_Value, _
                                        sEvent, True, "") = False Then
                gf_SaveRecord = False
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            ' After this call on the insert path, the output parameter holds the new main code. On
            ' the update path it holds the existing code.
            clsConnection.gf_ExecuteStoredProcedure(True, _
                                                    CommandType.StoredProcedure, _
                                                    sSQL, _
                                        pprmGroupCode, _
                                        pprmEntityCode, _
                                        pprmFinPeriodCode, _
                                        pprmLoginId, _
                                        pprmIsReference, _
                                        pprmSubGroupCode, _
                                        pprmFin_Interco_IC_TrfCode)

            ' Selling and purchase details go through the same routine with different procedures.
            ' Rows are picked from each table by the header's entity, reference flag and sub
            ' group, using the untrimmed-to-table text values.
            If pf_SaveDetailCommon(pprmFin_Interco_IC_TrfCode.Value, dtblAdvIntercoImportSeliing, sEntityCode, sIsReference, sContraEntityCode, _
                                   "Finproc_Trx_AdvInterco_Stock_Import_Detail_SellingInsert") = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            If pf_SaveDetailCommon(pprmFin_Interco_IC_TrfCode.Value, dtblAdvIntercoImportPurchase, sEntityCode, sIsReference, sContraEntityCode, _
                                   "Finproc_Trx_AdvInterco_Stock_Import_Detail_PurchaseInsert") = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            ' Unrealised-profit rows are saved last; a failure here also rolls back the main
            ' record and the selling and purchase rows of this header.
            If pf_SaveDetailUnrealProf(pprmFin_Interco_IC_TrfCode.Value, dtblAdvIntercoImportUnrealProf, sEntityCode, sIsReference, sContraEntityCode) = _
                False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            'Commit Transaction
            clsConnection.gf_CommitTrans()

            ' Reached only after the commit, so True means the header and all its detail rows were
            ' committed together.
            gf_SaveRecord = True

        Catch ex As Exception
            ' Any exception after the transaction began undoes the main record, audit entry and
            ' any detail rows already written for this header.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts every row of dtblTable that matches the header key by calling sProcName once per
    ''' row, with the given main code. One set of parameter objects is reused, with every value
    ''' overwritten for each row. When no rows match, nothing is written and the result is True.
    ''' </summary>
    Private Function pf_SaveDetailCommon(ByRef sFinCode As String, _
                                         ByRef dtblTable As DataTable, _
                                         ByRef sEntityCode As String, _
                                         ByRef sIsReference As String, _
                                         ByRef sContraEntityCode As String, _
                                         ByRef sProcName As String) As Boolean
        Try

            Dim dwList() As DataRow
            Dim pprm_Fin_Adv_Interco_trfCode As SqlParameter
            Dim pprm_Fin_Adv_StockCode As SqlParameter
            Dim pprm_Fin_Dealing_Entity_Code As SqlParameter
            Dim pprm_DealIsReference As SqlParameter
            Dim pprm_Quantity As SqlParameter
            Dim pprm_Price As SqlParameter
            Dim pprm_Value As SqlParameter
            Dim pprm_ManualValue As SqlParameter
            Dim pprm_Rate As SqlParameter
            Dim pprm_ManualRate As SqlParameter
            Dim pprm_LocalValue As SqlParameter
            Dim pprm_CurrencyMethod As SqlParameter
            Dim sManualValue As Boolean
            Dim sManualRate As Boolean
            Dim I As Integer

            pf_SaveDetailCommon = True

            pprm_Fin_Adv_Interco_trfCode = New SqlParameter("@Fin_AdvInterco_stockImport_Code", SqlDbType.Int)
            pprm_Fin_Adv_StockCode = New SqlParameter("@Fin_Adv_StockCode", SqlDbType.Int) 'Mandatory
            pprm_Fin_Dealing_Entity_Code = New SqlParameter("@Fin_Dealing_Entity_Code", SqlDbType.Int)
            pprm_Quantity = New SqlParameter("@Quantity", SqlDbType.Float)
            pprm_Price = New SqlParameter("@Price", SqlDbType.Decimal)
            pprm_Value = New SqlParameter("@Value", SqlDbType.Float)
            pprm_ManualValue = New SqlParameter("@ManualValue", SqlDbType.Bit)
            pprm_Rate = New SqlParameter("@Rate", SqlDbType.Float)
            pprm_ManualRate = New SqlParameter("@ManualRate", SqlDbType.Bit)
            pprm_LocalValue = New SqlParameter("@LocalValue", SqlDbType.Float)
            pprm_DealIsReference = New SqlParameter("@DealIsReference", SqlDbType.Bit)
            pprm_CurrencyMethod = New SqlParameter("@CurrencyMethod", SqlDbType.Int)

            ' The filter compares the raw text values without quote escaping. IsReference is
            ' matched as the table's own text, such as "No", not as a bit.
            dwList = dtblTable.Select("EntityCode = '" & sEntityCode & "' AND IsReference = '" & sIsReference & "' AND SubGroupCode = '" & sContraEntityCode & "'")
            If dwList.Length > 0 Then
                For I = 0 To dwList.Length - 1
                    pprm_Fin_Adv_Interco_trfCode.Value = sFinCode
                    pprm_Fin_Adv_StockCode.Value = dwList(I)("Fin_Adv_StockCode")
                    pprm_Fin_Dealing_Entity_Code.Value = dwList(I)("Fin_Dealing_Entity_Code")

                    ' Only the exact text "No" gives False; any other value gives True.
                    ' ManualValue and ManualRate below follow the same rule.
                    If dwList(I)("DealIsReference") = "No" Then
                        pprm_DealIsReference.Value = False
                    Else
                        pprm_DealIsReference.Value = True
                    End If

                    ' Numeric columns are passed through IsDBNumberNull before being assigned to
                    ' the Float and Decimal parameters.
                    pprm_Quantity.Value = clsExtended.IsDBNumberNull(dwList(I)("Quantity"))
                    pprm_Price.Value = clsExtended.IsDBNumberNull(dwList(I)("Price"))
                    pprm_Value.Value = clsExtended.IsDBNumberNull(dwList(I)("Value"))

                    sManualValue = False
                    If dwList(I)("ManualValue") = "No" Then
                        sManualValue = False
                    Else
                        sManualValue = True
                    End If
                    pprm_ManualValue.Value = sManualValue

                    ' CurrencyMethod is read as text through IsDBStrNull but sent in an Int
                    ' parameter, so its text must convert to an integer.
                    pprm_CurrencyMethod.Value = clsExtended.IsDBStrNull(dwList(I)("CurrencyMethod"))
                    pprm_Rate.Value = clsExtended.IsDBNumberNull(dwList(I)("Rate"))

                    sManualRate = False
                    If dwList(I)("ManualRate") = "No" Then
                        sManualRate = False
                    Else
                        sManualRate = True
                    End If
                    pprm_ManualRate.Value = sManualRate
                    pprm_LocalValue.Value = clsExtended.IsDBNumberNull(dwList(I)("LocalValue"))

                    ' Executed once per matching row. A failure raises an exception, which returns
                    ' False, and the caller rolls back the whole header.
                    clsConnection.gf_ExecuteStoredProcedure(True, _
                                        CommandType.StoredProcedure, _
                                        sProcName, _
                        pprm_Fin_Adv_Interco_trfCode _
                        , pprm_Fin_Adv_StockCode _
                        , pprm_Fin_Dealing_Entity_Code _
                        , pprm_Quantity _
                        , pprm_Price _
                        , pprm_Value _
                        , pprm_ManualValue _
                        , pprm_Rate _
                        , pprm_ManualRate _
                        , pprm_LocalValue _
                        , pprm_DealIsReference _
                        , pprm_CurrencyMethod)
                Next
            End If
        Catch ex As Exception
            ' Errors are reported here and return False. The caller then rolls back the
            ' transaction, which removes any rows this routine had already inserted.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
End Class
