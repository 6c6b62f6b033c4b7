' Copies chart-of-account summary rows from an incoming DataSet into the database, along with the
' country-asset, country-location and industry breakdown rows attached to each one.
' pf_ImportCOA_Summary walks the Trx_COA_Summary table and resolves the group, subgroup, entity,
' period and account codes to local values. It inserts each row through a stored procedure and
' then reads back the code the database now holds for that row. That code replaces the incoming
' Fin_COA_Summary_Code when COASummAsset, COASumLoc and COASumIndus insert the child rows, so the
' child calls for a row must come after that row's insert and read-back. All three child routines
' filter their table by the incoming parent code and send each matching row to their own insert
' procedure.
Imports System.Data.SqlClient
Imports FMergeSecurity.clsSecurity
Imports System.Data
Imports FMerge.TranslationModule
Imports FMergeControl.clsExtended

Partial Public Class clsImportGroup
    Inherits clsData
#Region "Import Files"


#Region "COA Summary"
    ''' <summary>
    ''' Returns True when every summary row and its children have been processed. It returns False
    ''' when a freshly inserted summary row cannot be found again, or when any exception escapes
    ''' into the Catch block. Child tables are matched to their parent through the source
    ''' Fin_COA_Summary_Code column, so the caller's DataSet must keep that column consistent across
    ''' all four tables.
    ''' </summary>
    Private Function pf_ImportCOA_Summary(ByRef lDataSet As System.Data.DataSet) As Boolean

        Dim lparamGroupCode As SqlParameter
        Dim lparamSubGroupCode As SqlParameter
        Dim lparamEntityCode As SqlParameter
        Dim lparamFin_Period_Code As SqlParameter
        Dim lparamFin_COACode As SqlParameter
        Dim lparamDebit As SqlParameter
        Dim lparamCredit As SqlParameter
        Dim lparamImportDebit As SqlParameter
        Dim lparamImportCredit As SqlParameter
        Dim lparamForex_Rate As SqlParameter
        Dim lparamForex_Debit As SqlParameter
        Dim lparamForex_Credit As SqlParameter
        Dim lparamForex_ImportRate As SqlParameter
        Dim lparamForex_ImportDebit As SqlParameter
        Dim lparamForex_ImportCredit As SqlParameter

        Dim StrsqlStatement As String
        Dim lCurrentFinSumCode As Integer

        ' All four tables start as new, empty DataTables. If the DataSet has no tables they stay
        ' empty, the Rows.Count checks below skip all work, and the function returns True without
        ' touching the database.
        Dim prdataTable As New DataTable
        Dim rsdataTable As New DataTable
        Dim plstrdataTable As New DataTable
        Dim rslstrdataTable As New DataTable
        ' The result defaults to True. Only the Catch block or the failed read-back below change
        ' it, so an empty summary table still counts as success.
        pf_ImportCOA_Summary = True
        Try
            ' The guard only checks that some table exists. Each table is then looked up by name,
            ' so the caller is expected to supply all four named tables together.
            If lDataSet.Tables.Count > 0 Then
                ' Each variable name maps to a table as follows: rsdataTable holds country assets,
                ' rslstrdataTable holds country locations and plstrdataTable holds industries.
                ' That mapping decides which table goes to which child routine at the end of the
                ' loop.
                prdataTable = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_COA_Summary"))
                rsdataTable = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_COA_Summary_Country_Assets"))
                rslstrdataTable = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_COA_Summary_Country_Location"))
                plstrdataTable = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_COA_Summary_Industries"))
            End If

            '-------------------
            ' Main Insert SQL
            '-------------------
            lparamGroupCode = New System.Data.SqlClient.SqlParameter("@GroupCode", System.Data.SqlDbType.Int)
            ' The parameter objects are created once and reused for every row. Only their Value
            ' properties are overwritten on each pass, so every parameter must be set before each
            ' execute or it would carry over the previous row's value.
            lparamSubGroupCode = New System.Data.SqlClient.SqlParameter("@SubGroupCode", System.Data.SqlDbType.Int)
            lparamEntityCode = New System.Data.SqlClient.SqlParameter("@EntityCode", System.Data.SqlDbType.Int)
            lparamFin_Period_Code = New System.Data.SqlClient.SqlParameter("@Fin_Period", System.Data.SqlDbType.Int)
            lparamFin_COACode = New System.Data.SqlClient.SqlParameter("@Fin_COACode", System.Data.SqlDbType.Int)
            lparamDebit = New System.Data.SqlClient.SqlParameter("@Debit", System.Data.SqlDbType.Decimal)
            lparamCredit = New System.Data.SqlClient.SqlParameter("@Credit", System.Data.SqlDbType.Decimal)
            lparamImportDebit = New System.Data.SqlClient.SqlParameter("@ImportDebit", System.Data.SqlDbType.Decimal)
            lparamImportCredit = New System.Data.SqlClient.SqlParameter("@ImportCredit", System.Data.SqlDbType.Decimal)
            lparamForex_Rate = New System.Data.SqlClient.SqlParameter("@Forex_Rate", System.Data.SqlDbType.Decimal)
            lparamForex_Debit = New System.Data.SqlClient.SqlParameter("@Forex_Debit", System.Data.SqlDbType.Decimal)
            lparamForex_Credit = New System.Data.SqlClient.SqlParameter("@Forex_Credit", System.Data.SqlDbType.Decimal)
            lparamForex_ImportRate = New System.Data.SqlClient.SqlParameter("@Forex_ImportRate", System.Data.SqlDbType.Decimal)
            lparamForex_ImportDebit = New System.Data.SqlClient.SqlParameter("@Forex_ImportDebit", System.Data.SqlDbType.Decimal)
            lparamForex_ImportCredit = New System.Data.SqlClient.SqlParameter("@Forex_ImportCredit", System.Data.SqlDbType.Decimal)

            ' This procedure inserts one summary row per call. The code does not receive the new
            ' key from this call; it is fetched afterwards by a separate SELECT.
            StrsqlStatement = "Finproc_Trx_COA_SummaryInsert"

            With prdataTable
                ' An empty summary table skips the loop entirely. In that case no child rows are
                ' imported either, because the child routines are only reached from inside this
                ' loop.
                If .Rows.Count > 0 Then

                    For lCount As Integer = 0 To .Rows.Count - 1

                        ' Every imported row is stamped with the current company's group code,
                        ' whatever group the source data came from. The read-back query below
                        ' filters on the same gCompanyCode.
                        lparamGroupCode.Value = gCompanyCode
                        ' Both the subgroup and the entity are resolved by the same lookup, from
                        ' the source row's Description and EntityDesc text. IsDBStrNull is applied
                        ' first so that a DBNull column is never passed to the lookup.
                        lparamSubGroupCode.Value = pf_RetrieveEntity(clsExtended.IsDBStrNull(.Rows(lCount).Item("Description")))
                        lparamEntityCode.Value = pf_RetrieveEntity(clsExtended.IsDBStrNull(.Rows(lCount).Item("EntityDesc")))

                        ' The period and account codes are translated against the whole DataSet
                        ' rather than copied. The source codes may differ from the local ones, and
                        ' the translated values are also used in the read-back query.
                        lparamFin_Period_Code.Value = pf_NewRetrievePeriod(lDataSet, .Rows(lCount).Item("Fin_Period_Code"))
                        ' The level-four account lookup receives the source account code, the COA
                        ' code and the description, so a changed description can change which
                        ' local account is found.
                        lparamFin_COACode.Value = pf_RetrieveCOALevelFour(lDataSet, .Rows(lCount).Item("Fin_COA_Code"), .Rows(lCount).Item("COA_Code"), .Rows(lCount).Item("Description"))

                        ' The amount columns, plain and forex, are passed through from the source
                        ' row without any conversion.
                        lparamDebit.Value = .Rows(lCount).Item("Debit")
                        lparamCredit.Value = .Rows(lCount).Item("Credit")
                        lparamImportDebit.Value = .Rows(lCount).Item("ImportDebit")
                        lparamImportCredit.Value = .Rows(lCount).Item("ImportCredit")
                        lparamForex_Rate.Value = .Rows(lCount).Item("Forex_Rate")
                        lparamForex_Debit.Value = .Rows(lCount).Item("Forex_Debit")
                        lparamForex_Credit.Value = .Rows(lCount).Item("Forex_Credit")
                        lparamForex_ImportRate.Value = .Rows(lCount).Item("Forex_ImportRate")
                        lparamForex_ImportDebit.Value = .Rows(lCount).Item("Forex_ImportDebit")
                        lparamForex_ImportCredit.Value = .Rows(lCount).Item("Forex_ImportCredit")

                        ' The insert runs before the read-back and before any child rows, because
                        ' the children need the code of this freshly written summary row.
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, StrsqlStatement, lparamGroupCode, lparamSubGroupCode, lparamEntityCode, _
                                                lparamFin_Period_Code, lparamFin_COACode, lparamDebit, lparamCredit, lparamImportDebit, lparamImportCredit, _
                                                lparamForex_Rate, lparamForex_Debit, lparamForex_Credit, lparamForex_ImportRate, lparamForex_ImportDebit, lparamForex_ImportCredit)

                        ' Finds the summary row just inserted by matching group, translated period
                        ' and translated account. Suppose the company is 3, the period is 12 and
                        ' the account is 45: the query starts as WHERE GroupCode='3' AND
                        ' Fin_Period_Code=12 AND Fin_COA_Code=45, and one more filter is added
                        ' below.
                        Dim strSQL As String = "SELECT Fin_COA_Summary_Code FROM Trx_COA_Summary WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND " & _
                                                "Fin_Period_Code=" & lparamFin_Period_Code.Value & " AND Fin_COA_Code=" & lparamFin_COACode.Value & ""

                        ' The row is narrowed either by subgroup or by entity, never both. A
                        ' resolved subgroup code above zero selects the subgroup filter; zero or
                        ' nothing falls back to the entity filter.
                        If CInt(IsDBNumberNothing(lparamSubGroupCode.Value)) > 0 Then
                            ' ISNULL on both sides makes a NULL SubGroupCode column compare equal
                            ' to a NULL or zero parameter, so rows stored without a subgroup can
                            ' still be matched.
                            strSQL = strSQL & " AND ISNULL(SubGroupCode,0)=ISNULL(" & lparamSubGroupCode.Value & ",0) "

                        Else
                            ' Here the entity is the distinguishing key. For example, with
                            ' subgroup 0 and entity 8 the clause becomes
                            ' ISNULL(EntityCode,0)=ISNULL(8,0), and a stored NULL would only match
                            ' an entity of 0.
                            strSQL = strSQL & " AND ISNULL(EntityCode,0)=ISNULL(" & lparamEntityCode.Value & ",0) "
                        End If
                        Dim dsFinSumCode As DataSet
                        ' Only the first column of the first returned row is used. If several rows
                        ' share group, period, account and subgroup or entity, whichever comes
                        ' back first becomes the parent for the children.
                        dsFinSumCode = gf_ExecuteDataset(strSQL)
                        If dsFinSumCode.Tables(0).Rows.Count > 0 Then
                            lCurrentFinSumCode = dsFinSumCode.Tables(0).Rows(0).Item(0)
                        Else
                            ' When the just-inserted row cannot be found, processing stops at this
                            ' row, its children are not imported, and the remaining summary rows
                            ' are not visited.
                            Return False
                        End If
                        Dim intFinSumCode As Integer
                        ' The source row's own summary code serves only as the join key into the
                        ' child tables. For example, source code 7 selects child rows tagged 7,
                        ' and those rows are written under the code read back above, say 152.
                        intFinSumCode = .Rows(lCount).Item("Fin_COA_Summary_Code")
                        ' The three child imports run in this order for each summary row. Each one
                        ' handles its own exceptions, so a failure in one does not stop the others
                        ' or the outer loop.
                        Call COASummAsset(intFinSumCode, lCurrentFinSumCode, rsdataTable)
                        Call COASumLoc(intFinSumCode, lCurrentFinSumCode, rslstrdataTable)
                        Call COASumIndus(intFinSumCode, lCurrentFinSumCode, plstrdataTable)
                    Next
                End If
            End With

            ' Reaching this point means every row was inserted and found again, so the function
            ' returns the True value set at the start.
            Return pf_ImportCOA_Summary

        Catch ex As Exception
            ' Any unhandled error, such as a missing column, a failed cast or a failed insert,
            ' ends the whole import with False after the shared error handler has been called.
            pf_ImportCOA_Summary = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Inserts the country-asset rows belonging to one source summary row. intCOACode is the
    ''' incoming parent code used for filtering, and intCurrentFinSumCode is the database code
    ''' written into each inserted row.
    ''' </summary>
    Private Sub COASummAsset(ByRef intCOACode As Integer, ByRef intCurrentFinSumCode As Integer, ByRef dtCOASumAsset As DataTable)

        Dim lparamFin_COA_Summary_Code As SqlParameter
        Dim lparamFin_CountryCode As SqlParameter
        Dim lparamDebit As SqlParameter
        Dim lparamCredit As SqlParameter
        Dim lparamImportDebit As SqlParameter
        Dim lparamImportCredit As SqlParameter
        Dim lparamForex_Rate As SqlParameter
        Dim lparamForex_Debit As SqlParameter
        Dim lparamForex_Credit As SqlParameter
        Dim lparamForex_ImportRate As SqlParameter
        Dim lparamForex_ImportDebit As SqlParameter
        Dim lparamForex_ImportCredit As SqlParameter
        Dim StrsqlStatement As String
        Try

            '-------------------
            ' COA Summary Asset SQL
            '-------------------
            lparamFin_COA_Summary_Code = New System.Data.SqlClient.SqlParameter("@Fin_COA_Summary_Code", System.Data.SqlDbType.Int)
            lparamFin_CountryCode = New System.Data.SqlClient.SqlParameter("@Fin_CountryCode", System.Data.SqlDbType.Int)
            lparamDebit = New System.Data.SqlClient.SqlParameter("@Debit", System.Data.SqlDbType.Decimal)
            lparamCredit = New System.Data.SqlClient.SqlParameter("@Credit", System.Data.SqlDbType.Decimal)
            lparamImportDebit = New System.Data.SqlClient.SqlParameter("@ImportDebit", System.Data.SqlDbType.Decimal)
            lparamImportCredit = New System.Data.SqlClient.SqlParameter("@ImportCredit", System.Data.SqlDbType.Decimal)
            lparamForex_Rate = New System.Data.SqlClient.SqlParameter("@Forex_Rate", System.Data.SqlDbType.Decimal)
            lparamForex_Debit = New System.Data.SqlClient.SqlParameter("@Forex_Debit", System.Data.SqlDbType.Decimal)
            lparamForex_Credit = New System.Data.SqlClient.SqlParameter("@Forex_Credit", System.Data.SqlDbType.Decimal)
            lparamForex_ImportRate = New System.Data.SqlClient.SqlParameter("@Forex_ImportRate", System.Data.SqlDbType.Decimal)
            lparamForex_ImportDebit = New System.Data.SqlClient.SqlParameter("@Forex_ImportDebit", System.Data.SqlDbType.Decimal)
            lparamForex_ImportCredit = New System.Data.SqlClient.SqlParameter("@Forex_ImportCredit", System.Data.SqlDbType.Decimal)

            ' Each matching asset row becomes one call to this procedure. The whole table is
            ' scanned again for every parent row, so the total work grows with parent rows times
            ' asset rows.
            StrsqlStatement = "Finproc_Trx_COA_Summary_CountryAssetsInsert"

            With dtCOASumAsset
                If .Rows.Count > 0 Then
                    For lCount As Integer = 0 To .Rows.Count - 1
                        ' Rows whose parent code differs are skipped silently. A child row that
                        ' matches no summary row is therefore never imported.
                        If .Rows(lCount).Item("Fin_COA_Summary_Code") = intCOACode Then
                            ' The incoming parent key is replaced here by the database code found
                            ' in pf_ImportCOA_Summary. This is how the child row becomes attached
                            ' to the newly inserted summary row.
                            lparamFin_COA_Summary_Code.Value = intCurrentFinSumCode
                            lparamFin_CountryCode.Value = .Rows(lCount).Item("Fin_CountryCode")
                            lparamDebit.Value = .Rows(lCount).Item("Debit")
                            lparamCredit.Value = .Rows(lCount).Item("Credit")
                            lparamImportDebit.Value = .Rows(lCount).Item("ImportDebit")
                            lparamImportCredit.Value = .Rows(lCount).Item("ImportCredit")
                            lparamForex_Rate.Value = .Rows(lCount).Item("Forex_Rate")
                            lparamForex_Debit.Value = .Rows(lCount).Item("Forex_Debit")
                            lparamForex_Credit.Value = .Rows(lCount).Item("Forex_Credit")
                            lparamForex_ImportRate.Value = .Rows(lCount).Item("Forex_ImportRate")
                            lparamForex_ImportDebit.Value = .Rows(lCount).Item("Forex_ImportDebit")
                            lparamForex_ImportCredit.Value = .Rows(lCount).Item("Forex_ImportCredit")

                            ' Unlike the summary insert, this call passes no leading Boolean
                            ' argument, so it goes through a different overload of the execute
                            ' helper.
                            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, StrsqlStatement, lparamFin_COA_Summary_Code, lparamFin_CountryCode, _
                                                        lparamDebit, lparamCredit, lparamImportDebit, lparamImportCredit, lparamForex_Rate, _
                                                        lparamForex_Debit, lparamForex_Credit, lparamForex_ImportRate, lparamForex_ImportDebit, lparamForex_ImportCredit)
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' Exceptions are reported here and not rethrown. The caller never sees a failure in
            ' this routine, and its return value stays True.
            gclsError.gf_ErrorHandler(ex, True)
        End Try


    End Sub

    ''' <summary>
    ''' Inserts country-location rows for one source summary row. It follows the same
    ''' filter-and-rekey steps as COASummAsset but uses the location insert procedure, and the
    ''' country code is copied from the source row untranslated.
    ''' </summary>
    Private Sub COASumLoc(ByRef intCOACode As Integer, ByRef intCurrentFinSumCode As Integer, ByRef dtCOASumLoc As DataTable)

        Dim lparamFin_COA_Summary_Code As SqlParameter
        Dim lparamFin_CountryCode As SqlParameter
        Dim lparamDebit As SqlParameter
        Dim lparamCredit As SqlParameter
        Dim lparamImportDebit As SqlParameter
        Dim lparamImportCredit As SqlParameter
        Dim lparamForex_Rate As SqlParameter
        Dim lparamForex_Debit As SqlParameter
        Dim lparamForex_Credit As SqlParameter
        Dim lparamForex_ImportRate As SqlParameter
        Dim lparamForex_ImportDebit As SqlParameter
        Dim lparamForex_ImportCredit As SqlParameter
        Dim StrsqlStatement As String
        Try
            lparamFin_COA_Summary_Code = New System.Data.SqlClient.SqlParameter("@Fin_COA_Summary_Code", System.Data.SqlDbType.Int)
            lparamFin_CountryCode = New System.Data.SqlClient.SqlParameter("@Fin_CountryCode", System.Data.SqlDbType.Int)
            lparamDebit = New System.Data.SqlClient.SqlParameter("@Debit", System.Data.SqlDbType.Decimal)
            lparamCredit = New System.Data.SqlClient.SqlParameter("@Credit", System.Data.SqlDbType.Decimal)
            lparamImportDebit = New System.Data.SqlClient.SqlParameter("@ImportDebit", System.Data.SqlDbType.Decimal)
            lparamImportCredit = New System.Data.SqlClient.SqlParameter("@ImportCredit", System.Data.SqlDbType.Decimal)
            lparamForex_Rate = New System.Data.SqlClient.SqlParameter("@Forex_Rate", System.Data.SqlDbType.Decimal)
            lparamForex_Debit = New System.Data.SqlClient.SqlParameter("@Forex_Debit", System.Data.SqlDbType.Decimal)
            lparamForex_Credit = New System.Data.SqlClient.SqlParameter("@Forex_Credit", System.Data.SqlDbType.Decimal)
            lparamForex_ImportRate = New System.Data.SqlClient.SqlParameter("@Forex_ImportRate", System.Data.SqlDbType.Decimal)
            lparamForex_ImportDebit = New System.Data.SqlClient.SqlParameter("@Forex_ImportDebit", System.Data.SqlDbType.Decimal)
            lparamForex_ImportCredit = New System.Data.SqlClient.SqlParameter("@Forex_ImportCredit", System.Data.SqlDbType.Decimal)

            StrsqlStatement = "Finproc_Trx_COA_Summary_CountryLocationInsert"

            With dtCOASumLoc
                If .Rows.Count > 0 Then
                    For lCount As Integer = 0 To .Rows.Count - 1
                        ' Only rows tagged with the incoming parent code are written. Each written
                        ' row is re-keyed to intCurrentFinSumCode on the next line.
                        If .Rows(lCount).Item("Fin_COA_Summary_Code") = intCOACode Then
                            lparamFin_COA_Summary_Code.Value = intCurrentFinSumCode
                            ' The country code is copied as it is, so it must already be valid in
                            ' the target database; no lookup is made for it.
                            lparamFin_CountryCode.Value = .Rows(lCount).Item("Fin_CountryCode")
                            lparamDebit.Value = .Rows(lCount).Item("Debit")
                            lparamCredit.Value = .Rows(lCount).Item("Credit")
                            lparamImportDebit.Value = .Rows(lCount).Item("ImportDebit")
                            lparamImportCredit.Value = .Rows(lCount).Item("ImportCredit")
                            lparamForex_Rate.Value = .Rows(lCount).Item("Forex_Rate")
                            lparamForex_Debit.Value = .Rows(lCount).Item("Forex_Debit")
                            lparamForex_Credit.Value = .Rows(lCount).Item("Forex_Credit")
                            lparamForex_ImportRate.Value = .Rows(lCount).Item("Forex_ImportRate")
                            lparamForex_ImportDebit.Value = .Rows(lCount).Item("Forex_ImportDebit")
                            lparamForex_ImportCredit.Value = .Rows(lCount).Item("Forex_ImportCredit")

                            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, StrsqlStatement, lparamFin_COA_Summary_Code, lparamFin_CountryCode, _
                                                        lparamDebit, lparamCredit, lparamImportDebit, lparamImportCredit, lparamForex_Rate, _
                                                        lparamForex_Debit, lparamForex_Credit, lparamForex_ImportRate, lparamForex_ImportDebit, lparamForex_ImportCredit)

                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' Errors are logged and absorbed here, so the remaining industry import and any later
            ' summary rows still run.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts industry rows for one source summary row. It differs from the two country routines
    ''' in that the industry code is translated through a lookup rather than copied.
    ''' </summary>
    Private Sub COASumIndus(ByRef intCOACode As Integer, ByRef intCurrentFinSumCode As Integer, ByRef dtCOASumIndus As DataTable)
        Dim lparamFin_COA_Summary_Code As SqlParameter
        Dim lparamFin_IndustriesCode As SqlParameter
        Dim lparamDebit As SqlParameter
        Dim lparamCredit As SqlParameter
        Dim lparamImportDebit As SqlParameter
        Dim lparamImportCredit As SqlParameter
        Dim lparamForex_Rate As SqlParameter
        Dim lparamForex_Debit As SqlParameter
        Dim lparamForex_Credit As SqlParameter
        Dim lparamForex_ImportRate As SqlParameter
        Dim lparamForex_ImportDebit As SqlParameter
        Dim lparamForex_ImportCredit As SqlParameter
        Dim StrsqlStatement As String
        Try

            '-------------------
            ' COA Summary Industries SQL
            '-------------------
            lparamFin_COA_Summary_Code = New System.Data.SqlClient.SqlParameter("@Fin_COA_Summary_Code", System.Data.SqlDbType.Int)
            lparamFin_IndustriesCode = New System.Data.SqlClient.SqlParameter("@Fin_IndustriesCode", System.Data.SqlDbType.Int)
            lparamDebit = New System.Data.SqlClient.SqlParameter("@Debit", System.Data.SqlDbType.Decimal)
            lparamCredit = New System.Data.SqlClient.SqlParameter("@Credit", System.Data.SqlDbType.Decimal)
            lparamImportDebit = New System.Data.SqlClient.SqlParameter("@ImportDebit", System.Data.SqlDbType.Decimal)
            lparamImportCredit = New System.Data.SqlClient.SqlParameter("@ImportCredit", System.Data.SqlDbType.Decimal)
            lparamForex_Rate = New System.Data.SqlClient.SqlParameter("@Forex_Rate", System.Data.SqlDbType.Decimal)
            lparamForex_Debit = New System.Data.SqlClient.SqlParameter("@Forex_Debit", System.Data.SqlDbType.Decimal)
            lparamForex_Credit = New System.Data.SqlClient.SqlParameter("@Forex_Credit", System.Data.SqlDbType.Decimal)
            lparamForex_ImportRate = New System.Data.SqlClient.SqlParameter("@Forex_ImportRate", System.Data.SqlDbType.Decimal)
            lparamForex_ImportDebit = New System.Data.SqlClient.SqlParameter("@Forex_ImportDebit", System.Data.SqlDbType.Decimal)
            lparamForex_ImportCredit = New System.Data.SqlClient.SqlParameter("@Forex_ImportCredit", System.Data.SqlDbType.Decimal)

            StrsqlStatement = "Finproc_Trx_COA_Summary_IndustriesInsert"

            With dtCOASumIndus
                If .Rows.Count > 0 Then
                    For lCount As Integer = 0 To .Rows.Count - 1
                        If .Rows(lCount).Item("Fin_COA_Summary_Code") = intCOACode Then
                            lparamFin_COA_Summary_Code.Value = intCurrentFinSumCode
                            ' The local industry code is resolved from the source code and its
                            ' description. IsDBStrNull guards the code column against DBNull,
                            ' while the Description value is passed as it is.
                            lparamFin_IndustriesCode.Value = pf_RetrieveIndustries(clsExtended.IsDBStrNull(.Rows(lCount).Item("Fin_IndustriesCode")), .Rows(lCount).Item("Description"))
                            lparamDebit.Value = .Rows(lCount).Item("Debit")
                            lparamCredit.Value = .Rows(lCount).Item("Credit")
                            lparamImportDebit.Value = .Rows(lCount).Item("ImportDebit")
                            lparamImportCredit.Value = .Rows(lCount).Item("ImportCredit")
                            lparamForex_Rate.Value = .Rows(lCount).Item("Forex_Rate")
                            lparamForex_Debit.Value = .Rows(lCount).Item("Forex_Debit")
                            lparamForex_Credit.Value = .Rows(lCount).Item("Forex_Credit")
                            lparamForex_ImportRate.Value = .Rows(lCount).Item("Forex_ImportRate")
                            lparamForex_ImportDebit.Value = .Rows(lCount).Item("Forex_ImportDebit")
                            lparamForex_ImportCredit.Value = .Rows(lCount).Item("Forex_ImportCredit")

                            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, StrsqlStatement, lparamFin_COA_Summary_Code, lparamFin_IndustriesCode, _
                                                        lparamDebit, lparamCredit, lparamImportDebit, lparamImportCredit, lparamForex_Rate, _
                                                        lparamForex_Debit, lparamForex_Credit, lparamForex_ImportRate, lparamForex_ImportDebit, lparamForex_ImportCredit)
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' As in the other child routines, failures are reported but not passed back, so
            ' pf_ImportCOA_Summary still counts the row as imported.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub
#End Region


#Region "COA Import"
    Private Function pf_ImportCOAImportJournalMain(ByRef lDataset As System.Data.DataSet) As Boolean
        Try

            pf_ImportCOAImportJournalMain = True
        Catch ex As Exception
            pf_ImportCOAImportJournalMain = False
        End Try
    End Function

#End Region

#End Region

End Class
