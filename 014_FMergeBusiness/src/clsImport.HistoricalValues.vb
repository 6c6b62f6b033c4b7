' Imports exported historical value setups, historical value plans with their details, historical
' value batch defaults and budget journals into the database, calling a stored procedure once per
' row. The setup import writes each new code returned by the database into a column it adds to the
' setup table. Plan detail rows then translate old setup codes through that column, and batch
' defaults translate old plan codes through the matching column on the plan main table, so setups
' must be imported before plans and plans before batch defaults. The DataTables are kept in class
' fields so later steps can read what earlier ones wrote. Each import returns False and stops at
' the first failed call, leaving rows already inserted in place.
Imports System.Data.SqlClient

Partial Public Class clsImport
    Inherits clsData


#Region " gf_HistoricalValueSetup "

    ''' <summary>
    ''' Points dtHistoricalValueSetup at the M_HistoricalValueSetup table and inserts each row. The
    ''' code returned by the database is kept in the row so pf_FinHistoricalValueCode can later map
    ''' old codes to new ones. Returns True when every row inserts or when there are no rows.
    ''' </summary>
    Private Function gf_HistoricalValueSetup(ByRef lDataSet As DataSet) As Boolean

        Dim strQry As String
        Dim cmd As SqlParameter
        Dim cmd1 As SqlParameter
        Dim Cmd2 As SqlParameter
        Dim Cmd3 As SqlParameter
        Dim Cmd4 As SqlParameter
        Dim Cmd5 As SqlParameter
        Dim Cmd6 As SqlParameter
        Dim Cmd7 As SqlParameter
        Dim Cmd8 As SqlParameter
        Dim Cmd9 As SqlParameter
        Dim Cmd11 As SqlParameter

        Try

            gf_HistoricalValueSetup = True

            strQry = "Finproc_M_HistoricalValueSetup_Insert"
            ' If the dataset has no tables, the field keeps whatever it held before. If the named
            ' table is absent, IndexOf gives -1, indexing with it throws, and the Catch returns
            ' False.
            If lDataSet.Tables.Count > 0 Then
                Me.dtHistoricalValueSetup = lDataSet.Tables(lDataSet.Tables.IndexOf("M_HistoricalValueSetup"))
            End If
            ' The parameters are built once and reused for every row; only their Value changes
            ' inside the loop.
            cmd = New SqlParameter("@Fin_HistoricalValueCode", SqlDbType.Int)
            Cmd3 = New SqlParameter("@GroupCode", SqlDbType.Int)
            cmd1 = New SqlParameter("@EntityCode", SqlDbType.Int)
            Cmd5 = New SqlParameter("@HistoricalValueCode", SqlDbType.NVarChar)
            Cmd6 = New SqlParameter("@HistoricalValueDesc", SqlDbType.NVarChar)
            Cmd7 = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Cmd2 = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Cmd8 = New SqlParameter("@HistoricalRate", SqlDbType.Decimal)
            Cmd4 = New SqlParameter("@ForeignCurrencyAmt", SqlDbType.Decimal)
            Cmd9 = New SqlParameter("@Remark", SqlDbType.NVarChar)
            Cmd11 = New SqlParameter("@Fin_HistoricalValueCodeReturn", SqlDbType.Int)

            With dtHistoricalValueSetup
                ' Holds the new code for each imported row. Columns.Add throws if the column
                ' already exists, so a second run on the same table ends in the Catch.
                .Columns.Add("Fin_New_HistoricalValueCode", GetType(System.String))

                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        ' The identity parameter is always sent as 0; the row's old
                        ' Fin_HistoricalValueCode is never sent and is only used later for
                        ' lookups.
                        cmd.Value = 0
                        Cmd3.Value = gCompanyCode
                        ' Entity, period and chart-of-account values are passed through
                        ' pf_EntityCodeTrans, pf_Period and pf_COA4 rather than sent as read.
                        cmd1.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNull(.Rows(i)("EntityCode")))
                        Cmd5.Value = clsExtended.IsDBStrNull(.Rows(i)("HistoricalValueCode"))
                        Cmd6.Value = clsExtended.IsDBStrNull(.Rows(i)("HistoricalValueDesc"))
                        Cmd7.Value = pf_Period(clsExtended.IsDBStrNull(.Rows(i)("Fin_Period_Code")))
                        Cmd2.Value = pf_COA4(clsExtended.IsDBStrNull(.Rows(i)("Fin_COA_Code")))
                        Cmd8.Value = clsExtended.IsDBNumberNull(.Rows(i)("HistoricalRate"))
                        Cmd4.Value = clsExtended.IsDBNumberNull(.Rows(i)("ForeignCurrencyAmt"))
                        Cmd9.Value = clsExtended.IsDBStrNull(.Rows(i)("Remark"))

                        Cmd11.Direction = ParameterDirection.Output

                        ' A result of 0 counts as failure. The function exits at once, so the
                        ' later rows are not inserted.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strQry, cmd, Cmd3, cmd1, _
                                                      Cmd5, Cmd6, Cmd7, Cmd2, Cmd8, _
                                                      Cmd4, Cmd9, Cmd11) = 0 Then
                            gf_HistoricalValueSetup = False
                            Exit Function
                        End If

                        ' For example, an exported row with Fin_HistoricalValueCode 5 that the
                        ' database inserts as 112 gets 112 here. Detail rows that refer to 5 then
                        ' resolve to 112.
                        .Rows(i)("Fin_New_HistoricalValueCode") = Cmd11.Value

                    Next
                End If
            End With

        Catch ex As Exception
            ' Any exception returns False and is passed to the shared error handler.
            gf_HistoricalValueSetup = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#End Region

#Region " gf_HistoricalValuePlanMain "

    ''' <summary>
    ''' Loads the plan main and detail tables, inserts each main row, and then inserts that plan's
    ''' detail rows straight away under the new parent code. The detail table has to be assigned
    ''' here because gf_HistoricalValuePlanDetail reads the field directly. Setups must already be
    ''' imported so the detail rows can translate their setup codes.
    ''' </summary>
    Private Function gf_HistoricalValuePlanMain(ByRef lDataSet As DataSet) As Boolean

        Dim strQry As String
        Dim cmd As SqlParameter
        Dim Cmd1 As SqlParameter
        Dim Cmd2 As SqlParameter
        Dim Cmd3 As SqlParameter
        Dim Cmd4 As SqlParameter
        Dim Cmd6 As SqlParameter

        Try

            gf_HistoricalValuePlanMain = True

            strQry = "Finproc_M_HistoricalValuePlan_MainInsert"
            If lDataSet.Tables.Count > 0 Then
                Me.dtHistoricalValuePlanMain = lDataSet.Tables(lDataSet.Tables.IndexOf("M_HistoricalValuePlan_Main"))
                Me.dtHistoricalValuePlanDetail = lDataSet.Tables(lDataSet.Tables.IndexOf("M_HistoricalValuePlan_Detail"))
            End If
            ' @Fin_HistoricalValuePlanCode is always sent as 0; the output parameter carries the
            ' new plan code back.
            cmd = New SqlParameter("@Fin_HistoricalValuePlanCode", SqlDbType.Int)
            Cmd2 = New SqlParameter("@HistoricalValuePlanCode", SqlDbType.NVarChar, 20)
            Cmd3 = New SqlParameter("@HistoricalValuePlanDesc", SqlDbType.NVarChar)
            Cmd4 = New SqlParameter("@GroupCode", SqlDbType.Int)
            Cmd1 = New SqlParameter("@EntityCode", SqlDbType.Int)
            Cmd6 = New SqlParameter("@Fin_HistoricalValuePlanCodeReturn", SqlDbType.Int)

            With dtHistoricalValuePlanMain
                ' Filled per row so pf_FinHistoricalValuePlanCode can map old plan codes for the
                ' batch default import.
                .Columns.Add("Fin_New_HistoricalValuePlanCode", GetType(System.String))

                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        cmd.Value = 0
                        Cmd2.Value = clsExtended.IsDBStrNull(.Rows(i)("HistoricalValuePlanCode"))
                        Cmd3.Value = clsExtended.IsDBStrNull(.Rows(i)("HistoricalValuePlanDesc"))
                        Cmd4.Value = gCompanyCode
                        Cmd1.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNull(.Rows(i)("EntityCode")))

                        Cmd6.Direction = ParameterDirection.Output

                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strQry, cmd, Cmd2, Cmd3, _
                                                      Cmd4, Cmd1, Cmd6) = 0 Then
                            gf_HistoricalValuePlanMain = False
                            Exit Function
                        End If
                        .Rows(i)("Fin_New_HistoricalValuePlanCode") = Cmd6.Value
                        ' The old plan code selects the detail rows, and Cmd6.Value is passed as
                        ' the new parent code. A failure in any detail insert stops the whole plan
                        ' import with False.
                        If gf_HistoricalValuePlanDetail(clsExtended.IsDBStrNull(.Rows(i)("Fin_HistoricalValuePlanCode")), Cmd6.Value) = False Then
                            gf_HistoricalValuePlanMain = False
                            Exit Function
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gf_HistoricalValuePlanMain = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#End Region

#Region " gf_HistoricalValuePlanDetail "

    ''' <summary>
    ''' Finds the detail rows whose Fin_HistoricalValuePlanCode matches the old plan code and
    ''' inserts each one under the new plan code. If no detail row matches, the function returns
    ''' True without calling the database.
    ''' </summary>
    Private Function gf_HistoricalValuePlanDetail(ByRef sFinHistoricalValuePlanCode As String, ByRef sFinHistoricalValuePlanReturnCode As String) As Boolean

        Dim strQry As String
        Dim Cmd As SqlParameter
        Dim Cmd1 As SqlParameter
        Dim dlresult() As DataRow

        Try

            gf_HistoricalValuePlanDetail = True

            strQry = "Finproc_M_HistoricalValuePlan_DetailInsert"
            Cmd = New SqlParameter("@Fin_HistoricalValuePlanCode", SqlDbType.Int)
            Cmd1 = New SqlParameter("@Fin_HistoricalValueCode", SqlDbType.Int)

            ' The filter compares against a quoted literal, so the old code is matched as text,
            ' for example Fin_HistoricalValuePlanCode = '7'.
            dlresult = dtHistoricalValuePlanDetail.Select("Fin_HistoricalValuePlanCode = '" & sFinHistoricalValuePlanCode & "'")
            If dlresult.Length > 0 Then
                For i As Integer = 0 To dlresult.Length - 1

                    Cmd.Value = sFinHistoricalValuePlanReturnCode
                    ' Turns the exported setup code into the code now in the database. It gives 0
                    ' when the code is empty or cannot be resolved.
                    Cmd1.Value = pf_FinHistoricalValueCode(clsExtended.IsDBNumberNull(dlresult(i)("Fin_HistoricalValueCode")))

                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strQry, Cmd, Cmd1) = 0 Then
                        gf_HistoricalValuePlanDetail = False
                        Exit Function
                    End If
                Next
            End If

        Catch ex As Exception
            gf_HistoricalValuePlanDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#End Region

#Region " pf_FinHistoricalValueCode "

    ''' <summary>
    ''' Maps an exported setup code to its new database code. An empty code gives 0. When the
    ''' matching setup row has a new code recorded, that code is returned. When it has none, the
    ''' database is searched by group, code and description. Anything else gives 0, and an exception
    ''' leaves the Integer result at its default of 0.
    ''' </summary>
    Private Function pf_FinHistoricalValueCode(ByRef sFinHistoricalValueCode As String) As Integer

        Dim dlResult() As DataRow
        Dim dsLoad As DataSet
        Dim sSQLCmd As String

        Try

            If sFinHistoricalValueCode = "" Then
                pf_FinHistoricalValueCode = "0"
                Exit Function
            End If

            If dtHistoricalValueSetup.Rows.Count > 0 Then
                ' Only the first matching setup row is used, even if the exported table holds
                ' duplicate codes.
                dlResult = dtHistoricalValueSetup.Select("Fin_HistoricalValueCode = '" & sFinHistoricalValueCode & "'")

                If dlResult.Length > 0 Then
                    ' An empty new code means the insert for that row recorded no code. The lookup
                    ' then looks for an existing record with the same code and description
                    ' instead.
                    If clsExtended.IsDBStrNull(dlResult(0)("Fin_New_HistoricalValueCode")) = "" Then

                        ' Single quotes in the values are doubled so they stay literal in the SQL
                        ' text; a code A'B becomes A''B.
                        sSQLCmd = "SELECT * FROM M_HistoricalValueSetup WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                                  "      HistoricalValueCode = '" & clsExtended.IsDBStrNull(dlResult(0)("HistoricalValueCode")).Replace("'", "''") & "' AND " & _
                                  "      HistoricalValueDesc = '" & clsExtended.IsDBStrNull(dlResult(0)("HistoricalValueDesc")).Replace("'", "''") & "' "

                        dsLoad = gf_ExecuteDataset(sSQLCmd)

                        With dsLoad
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        ' If several database rows match, the first one returned
                                        ' is used.
                                        pf_FinHistoricalValueCode = .Rows(0)("Fin_HistoricalValueCode")
                                    Else
                                        pf_FinHistoricalValueCode = 0
                                    End If
                                End With
                            Else
                                pf_FinHistoricalValueCode = 0
                            End If
                        End With

                    Else
                        pf_FinHistoricalValueCode = dlResult(0)("Fin_New_HistoricalValueCode")
                    End If
                Else
                    pf_FinHistoricalValueCode = 0
                End If
            Else
                pf_FinHistoricalValueCode = 0
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#End Region

#Region " gf_HistoricalValueBatchDefault "

    ''' <summary>
    ''' Inserts each exported batch default row, translating its plan code through
    ''' pf_FinHistoricalValuePlanCode. Plans must therefore be imported first, or the translation
    ''' finds no new code. No code is read back from these inserts.
    ''' </summary>
    Private Function gf_HistoricalValueBatchDefault(ByRef lDataset As DataSet) As Boolean

        Dim strQry As String
        Dim cmd As SqlParameter
        Dim Cmd1 As SqlParameter
        Dim Cmd2 As SqlParameter
        Dim Cmd3 As SqlParameter
        Dim Cmd4 As SqlParameter
        Dim Cmd5 As SqlParameter
        Dim Cmd6 As SqlParameter

        Try

            gf_HistoricalValueBatchDefault = True

            strQry = "Finproc_Trx_HistoricalValueBatch_DefaultInsert"
            If lDataset.Tables.Count > 0 Then
                Me.dtHistoricalValueBatchDefault = lDataset.Tables(lDataset.Tables.IndexOf("Trx_HistoricalValueBatch_Default"))
            End If
            Cmd6 = New SqlParameter("@GroupCode", SqlDbType.Int)
            Cmd2 = New SqlParameter("@BatchName", SqlDbType.NVarChar, 250)
            Cmd4 = New SqlParameter("@EntityCode", SqlDbType.Int)
            Cmd1 = New SqlParameter("@AggregateCode", SqlDbType.NVarChar)
            ' Declared as NVarChar, but it is given the Integer result of the plan code
            ' translation.
            Cmd3 = New SqlParameter("@Fin_HistoricalValuePlanCode", SqlDbType.NVarChar)
            Cmd = New SqlParameter("@blnAll", SqlDbType.Bit)
            Cmd5 = New SqlParameter("@Remarks", SqlDbType.NVarChar, 500)

            With dtHistoricalValueBatchDefault
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        Cmd6.Value = gCompanyCode
                        Cmd2.Value = clsExtended.IsDBStrNull(.Rows(i)("BatchName"))
                        Cmd4.Value = pf_EntityCodeTrans(clsExtended.IsDBNumberNull(.Rows(i)("EntityCode")))
                        Cmd1.Value = clsExtended.IsDBStrNull(.Rows(i)("AggregateCode"))
                        Cmd3.Value = pf_FinHistoricalValuePlanCode(clsExtended.IsDBNumberNull(.Rows(i)("Fin_HistoricalValuePlanCode")))
                        ' blnAll is passed exactly as read, with no null conversion, unlike the
                        ' other columns.
                        Cmd.Value = .Rows(i)("blnAll")
                        Cmd5.Value = clsExtended.IsDBStrNull(.Rows(i)("Remarks"))

                        ' The parameters are passed in this order; a result of 0 stops the import
                        ' with False.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strQry, Cmd6, Cmd2, Cmd4, _
                                                      Cmd1, Cmd3, Cmd, Cmd5) = 0 Then
                            gf_HistoricalValueBatchDefault = False
                            Exit Function
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gf_HistoricalValueBatchDefault = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#End Region

#Region " pf_FinHistoricalValuePlanCode "

    ''' <summary>
    ''' Maps an exported plan code to its new database code the same way pf_FinHistoricalValueCode
    ''' does for setups. It uses dtHistoricalValuePlanMain and its Fin_New_HistoricalValuePlanCode
    ''' column, and falls back to looking up M_HistoricalValuePlan_Main by group, code and
    ''' description.
    ''' </summary>
    Private Function pf_FinHistoricalValuePlanCode(ByRef sFinHistoricalValuePlanCode As String) As Integer

        Dim dlResult() As DataRow
        Dim dsLoad As DataSet
        Dim sSQLCmd As String

        Try

            If sFinHistoricalValuePlanCode = "" Then
                pf_FinHistoricalValuePlanCode = "0"
                Exit Function
            End If

            If dtHistoricalValuePlanMain.Rows.Count > 0 Then
                dlResult = dtHistoricalValuePlanMain.Select("Fin_HistoricalValuePlanCode = '" & sFinHistoricalValuePlanCode & "'")

                If dlResult.Length > 0 Then
                    ' An empty new code sends the lookup to the database rather than returning a
                    ' blank.
                    If clsExtended.IsDBStrNull(dlResult(0)("Fin_New_HistoricalValuePlanCode")) = "" Then

                        sSQLCmd = "SELECT * FROM M_HistoricalValuePlan_Main WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                                  "      HistoricalValuePlanCode = '" & clsExtended.IsDBStrNull(dlResult(0)("HistoricalValuePlanCode")).Replace("'", "''") & "' AND " & _
                                  "      HistoricalValuePlanDesc = '" & clsExtended.IsDBStrNull(dlResult(0)("HistoricalValuePlanDesc")).Replace("'", "''") & "' "

                        dsLoad = gf_ExecuteDataset(sSQLCmd)

                        With dsLoad
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        pf_FinHistoricalValuePlanCode = .Rows(0)("Fin_HistoricalValuePlanCode")
                                    Else
                                        pf_FinHistoricalValuePlanCode = 0
                                    End If
                                End With
                            Else
                                pf_FinHistoricalValuePlanCode = 0
                            End If
                        End With

                    Else
                        pf_FinHistoricalValuePlanCode = dlResult(0)("Fin_New_HistoricalValuePlanCode")
                    End If
                Else
                    pf_FinHistoricalValuePlanCode = 0
                End If
            Else
                pf_FinHistoricalValuePlanCode = 0
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#End Region

#Region " pf_BudgetJournal "

    ''' <summary>
    ''' Restores budget journals through staging tables. The journal main rows and three reference
    ''' tables are bulk-copied into _Restore tables, a stored procedure then works from those tables
    ''' for the current group and login, and the staging tables are dropped afterwards. dtEntity,
    ''' dtMBudgetPlan and dtBudgetReportingGroupMain are read from class fields and are not loaded
    ''' from lDataset here.
    ''' </summary>
    Private Function pf_BudgetJournal(ByRef lDataset As DataSet) As Boolean

        Dim dsTables As New DataSet
        Dim sSQLCmd As String
        Dim cmd As SqlParameter
        Dim Cmd1 As SqlParameter
        Dim strQry As String

        Try

            pf_BudgetJournal = True

            strQry = "Finproc_Trx_Budget_Journal_MainRestoreInsert"

            With lDataset
                If .Tables.Count > 0 Then
                    dtBudgetJournal = .Tables(.Tables.IndexOf("Trx_Budget_Journal_Main"))
                    dtBudgetJournalDetail = .Tables(.Tables.IndexOf("Trx_Budget_Journal_Details"))
                    dtBudgetJournalReminder = .Tables(.Tables.IndexOf("Trx_Budget_Journal_Reminder"))
                    dtBudgetJournalAutoReversal = .Tables(.Tables.IndexOf("Trx_Budget_Journal_AutoReversal"))
                End If
            End With

            ' Drops any of the four _Restore tables left over from an earlier run before they are
            ' recreated.
            sSQLCmd = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Budget_Journal_Main_Restore', " & _
                      "'M_Entity_Main_Restore', 'M_BudgetPlan_Restore', 'M_BudgetReportingGroup_Main_Restore')"
            dsTables = gf_ExecuteDataset(sSQLCmd)

            gf_DropData(dsTables)

            ' The sSQLCmd executed next builds the _Restore table for the named source table
            ' before the bulk copy fills it.
            gf_CreateCommonTblStr("Trx_Budget_Journal_Main", sSQLCmd)

            gf_ExecuteDataset(sSQLCmd)

            ' A failed bulk copy returns False at once. Staging tables already created stay in
            ' place until the cleanup at the start of the next run.
            If gf_BulkCopy("Trx_Budget_Journal_Main_Restore", dtBudgetJournal) = False Then
                pf_BudgetJournal = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_Entity_Main", sSQLCmd)

            gf_ExecuteDataset(sSQLCmd)

            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then
                pf_BudgetJournal = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_BudgetPlan", sSQLCmd)

            gf_ExecuteDataset(sSQLCmd)

            If gf_BulkCopy("M_BudgetPlan_Restore", dtMBudgetPlan) = False Then
                pf_BudgetJournal = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_BudgetReportingGroup_Main", sSQLCmd)

            gf_ExecuteDataset(sSQLCmd)

            If gf_BulkCopy("M_BudgetReportingGroup_Main_Restore", dtBudgetReportingGroupMain) = False Then
                pf_BudgetJournal = False
                Exit Function
            End If

            ' The restore procedure receives only the group and the login; it reads the rows from
            ' the staging tables.
            cmd = New SqlParameter("@GroupCode", SqlDbType.Int)
            Cmd1 = New SqlParameter("@LoginID", SqlDbType.Int)

            cmd.Value = gCompanyCode
            Cmd1.Value = gLoginId

            ' With no journal rows the procedure is skipped, but the reference staging tables are
            ' still dropped below.
            If dtBudgetJournal.Rows.Count > 0 Then
                ' On failure all four staging tables are dropped before returning False.
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strQry, cmd, Cmd1) = 0 Then
                    sSQLCmd = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Budget_Journal_Main_Restore', " & _
                              "'M_Entity_Main_Restore', 'M_BudgetPlan_Restore', 'M_BudgetReportingGroup_Main_Restore')"
                    dsTables = gf_ExecuteDataset(sSQLCmd)

                    gf_DropData(dsTables)

                    pf_BudgetJournal = False
                    Exit Function
                End If
            End If

            ' On the normal path only the three reference tables are dropped.
            ' Trx_Budget_Journal_Main_Restore remains until the next run clears it.
            sSQLCmd = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('M_Entity_Main_Restore', " & _
                      "'M_BudgetPlan_Restore', 'M_BudgetReportingGroup_Main_Restore')"
            dsTables = gf_ExecuteDataset(sSQLCmd)

            gf_DropData(dsTables)

        Catch ex As Exception
            ' On an exception all four staging tables are dropped before the error is reported and
            ' False is returned.
            sSQLCmd = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Budget_Journal_Main_Restore', " & _
                      "'M_Entity_Main_Restore', 'M_BudgetPlan_Restore', 'M_BudgetReportingGroup_Main_Restore')"
            dsTables = gf_ExecuteDataset(sSQLCmd)

            gf_DropData(dsTables)

            pf_BudgetJournal = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#End Region

End Class
