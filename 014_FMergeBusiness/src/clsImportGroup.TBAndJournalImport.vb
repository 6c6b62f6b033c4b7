' Copies imported accounting data from a DataSet into the database, calling one stored procedure
' per row. Each function finds a named table in the DataSet and builds its SqlParameter objects
' once. It then loops over the rows, overwrites the parameter values and calls
' clsConnection.gf_ExecuteStoredProcedure, so the same parameter objects are reused on every call.
' Entity, period, COA, industry and country codes are mapped to local codes through the
' pf_Retrieve helpers. Journals are imported in two levels: pf_ImportJournalMain inserts each
' header, reads its new code from an output parameter and passes it, with a currency rate, to
' pf_ImportJournalDetail, which inserts that header's detail rows.
Imports DrateTix
Imports FMergeControl
Imports FMergeSecurity.clsERD
Imports FMergeSecurity.clsEncryption
Imports System.Data.SqlClient
Imports FMergeControl.clsAutoNumber
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip

Partial Public Class clsImportGroup
    Inherits clsData

#Region "Import Trx_COAMap_Details_Country_Location"
    '-----------------------ImportCOAMap_Details_Country_Location-----------------------
    Private Function pf_ImportCOAMap_Details_Country_Location(ByRef ldataset As DataSet, ByVal sImportedMapCode As String, ByRef sFinCOAMapCode As String)

        Dim dt As DataTable
        Dim param As SqlParameter
        Dim param1 As SqlParameter
        Dim param2 As SqlParameter

        Try
            dt = New DataTable
            ' If the DataSet has no table with this name, IndexOf gives -1 and the indexer throws,
            ' so the function ends in the Catch and returns False without inserting anything.
            dt = ldataset.Tables(ldataset.Tables.IndexOf("Trx_COAMap_Details_Country_Location"))

            param = New SqlParameter("@COAMap_Code", SqlDbType.Int)
            param1 = New SqlParameter("@Fin_CountryCode", SqlDbType.Int)
            param2 = New SqlParameter("@Inactive", SqlDbType.Int)


            ' The target map code is set once, outside the loop, so every matching row is inserted
            ' under it. For example, with imported code "5" and target code "12", every row whose
            ' COAMap_Code is 5 is written under 12.
            param.Value = sFinCOAMapCode


            For i As Integer = 0 To dt.Rows.Count - 1
                ' Rows that belong to other imported maps are skipped, so only the details of the
                ' one map named by sImportedMapCode are copied.
                If sImportedMapCode = dt.Rows(i).Item("COAMap_Code") Then
                    param1.Value = dt.Rows(i).Item("Fin_CountryCode")
                    ' A DBNull in Inactive makes CBool throw, which stops the loop at that row and
                    ' returns False.
                    param2.Value = CBool(dt.Rows(i).Item("Inactive"))

                    clsConnection.gf_ExecuteStoredProcedure(True, _
                                                  Data.CommandType.StoredProcedure, _
                                                  "Finproc_Trx_COAMap_Details_Country_LocationInsert", _
                                                  New SqlParameter() {param, param1, param2})

                End If
            Next
            ' True is returned even when no row matched, so a map with no country or location
            ' details still counts as imported.
            Return True
        Catch ex As Exception
            ' Nothing here removes rows already inserted before the failure, so a failed import
            ' can leave the map partly copied.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function
#End Region

#Region "ImportCOAMap_Details_Industries"
    Private Function pf_ImportCOAMap_Details_Industries(ByRef ldataset As DataSet, ByVal sImportedMapCode As String, ByRef sFinCOAMapCode As String)

        Dim dt As DataTable
        Dim param As SqlParameter
        Dim param1 As SqlParameter
        Dim param2 As SqlParameter

        Try
            dt = New DataTable
            dt = ldataset.Tables(ldataset.Tables.IndexOf("Trx_COAMap_Details_Industries"))

            param = New SqlParameter("@COAMap_Code", SqlDbType.Int)
            param2 = New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            param1 = New SqlParameter("@Inactive", SqlDbType.Int)


            ' As above, the single target map code is shared by every inserted row.
            param.Value = sFinCOAMapCode
            For i As Integer = 0 To dt.Rows.Count - 1
                ' Only rows of the imported map given by sImportedMapCode are copied.
                If sImportedMapCode = dt.Rows(i).Item("COAMap_Code") Then

                    param2.Value = dt.Rows(i).Item("Fin_IndustriesCode")
                    param1.Value = CBool(dt.Rows(i).Item("Inactive"))

                    clsConnection.gf_ExecuteStoredProcedure(True, _
                                                  Data.CommandType.StoredProcedure, _
                                                  "Finproc_Trx_COAMap_Details_IndustriesInsert", _
                                                  New SqlParameter() {param, param2, param1})

                End If

            Next
            ' Returns True whether or not any industry rows matched.
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function
#End Region

#Region "Import TBImport"
    '-----------------------------ImportTBImport-------------------------------
    Private Function pf_ImportTBImport(ByRef ldataset As DataSet) As Boolean
        Dim dtTrx_TBImport As DataTable
        Dim pGroup As SqlParameter, pEntity As SqlParameter, pSubGroup As SqlParameter, pYear As SqlParameter
        Dim pCateg As SqlParameter, pDebit As SqlParameter, pCredit As SqlParameter

        Try
            dtTrx_TBImport = New DataTable
            pGroup = New SqlParameter("@GroupCode", SqlDbType.Int)
            pSubGroup = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            pEntity = New SqlParameter("@EntityCode", SqlDbType.Int)
            pYear = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            pCateg = New SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            pDebit = New SqlParameter("@Debit", SqlDbType.Float)
            pCredit = New SqlParameter("@Credit", SqlDbType.Float)

            dtTrx_TBImport = ldataset.Tables(ldataset.Tables.IndexOf("Trx_TBImport"))

            With dtTrx_TBImport
                For iCount As Integer = 0 To .Rows.Count - 1
                    ' Each trial balance row is filed under the current company's group code, with
                    ' a fixed sub-group of 0.
                    pGroup.Value = gCompanyCode
                    pSubGroup.Value = 0
                    ' The entity is resolved from the row's Description text rather than from a
                    ' code column.
                    pEntity.Value = pf_RetrieveEntity(.Rows(iCount).Item("Description"))
                    ' Fiscal year and fiscal period are combined into a single local period code
                    ' through pf_RetrievePeriod.
                    pYear.Value = pf_RetrievePeriod(.Rows(iCount).Item("FiscalYear"), .Rows(iCount).Item("FiscalPeriod"))

                    pCateg.Value = .Rows(iCount).Item("AccSource")
                    ' Debit and Credit are passed through unchanged. Unlike journal details, trial
                    ' balance amounts are not divided by a currency rate here.
                    pDebit.Value = .Rows(iCount).Item("Debit")
                    pCredit.Value = .Rows(iCount).Item("Credit")

                    clsConnection.gf_ExecuteStoredProcedure(True, _
                       Data.CommandType.StoredProcedure, _
                       "Finproc_Trx_TBImport_Insert", _
                       New SqlParameter() {pGroup, pSubGroup, pEntity, pYear, pCateg, pDebit, pCredit})
                Next
            End With

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
#End Region

#Region "ReImportTB"

    Private Function pf_ReImportTB(ByRef lDataset As DataSet, ByVal txtCurRate As FMerge_NumberBox, ByVal txtPLCurRate As FMerge_NumberBox) As Boolean
        Dim dtTable As DataTable
        Dim pparaGroup As SqlParameter, pparaSubGroup As SqlParameter, pparaEntityCode As SqlParameter, pparaMinPeriod As SqlParameter, pparaForexRate As SqlParameter, pparaClosingRate As SqlParameter, pparaReverseType As SqlParameter

        Try
            dtTable = New DataTable
            pparaGroup = New SqlParameter("@sGroupCode", SqlDbType.Int)
            pparaSubGroup = New SqlParameter("@sSubGroupCode", SqlDbType.Int)
            pparaEntityCode = New SqlParameter("@sEntityCode", SqlDbType.Int)
            pparaMinPeriod = New SqlParameter("@sFinPeriodCode", SqlDbType.VarChar)
            pparaForexRate = New SqlParameter("@Forex_Rate", SqlDbType.Float)
            pparaClosingRate = New SqlParameter("@Forex_ClosingRate", SqlDbType.Decimal)
            pparaReverseType = New SqlParameter("@ReverseType", SqlDbType.VarChar, 20)

            ' Reads the table named "Table", which is the name DataAdapter.Fill gives to the first
            ' result table when no name is set.
            dtTable = lDataset.Tables(lDataset.Tables.IndexOf("Table"))

            With dtTable
                For iCount As Integer = 0 To .Rows.Count - 1
                    pparaGroup.Value = gCompanyCode
                    pparaSubGroup.Value = 0
                    pparaEntityCode.Value = pf_RetrieveEntity(.Rows(iCount).Item("Entity"))
                    ' The minimum period of gCurrentYear is looked up again for every row,
                    ' although it is the same for each entity.
                    pparaMinPeriod.Value = clsExtended.gf_retrieveMinPeriod(gCurrentYear)
                    ' Every row is re-imported with the reverse type "TB".
                    pparaReverseType.Value = "TB"

                    ' The forex parameters are only set when the entity has a currency above zero.
                    ' Otherwise they are sent as null for that row.
                    If clsExtended.gf_RetrieveCurrency(pparaEntityCode.Value, "") > 0 Then
                        ' The P&L rate box feeds @Forex_Rate and the closing rate box feeds
                        ' @Forex_ClosingRate. The box text is handed straight to the Float and
                        ' Decimal parameters.
                        pparaForexRate.Value = txtPLCurRate.Text
                        pparaClosingRate.Value = txtCurRate.Text
                    Else
                        pparaForexRate.Value = DBNull.Value
                        pparaClosingRate.Value = DBNull.Value
                    End If
                    clsConnection.gf_ExecuteStoredProcedure(True, _
                      Data.CommandType.StoredProcedure, _
                      "Movement_TB_ReImport", _
                        New SqlParameter() {pparaGroup, pparaSubGroup, pparaEntityCode, pparaMinPeriod, pparaForexRate, pparaClosingRate, pparaReverseType})
                Next
            End With

            ' True means every row in "Table" was sent. Any exception returns False, and rows
            ' already processed are not rolled back here.
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function


#End Region

#Region "Import JournalMain"
    Private Function pf_ImportJournalMain(ByRef ldataset As DataSet, ByVal txtCurRate As FMerge_NumberBox) As Boolean
        Dim dtTrx_JournalMain As DataTable
        Dim Group As SqlParameter, Entity As SqlParameter, SubGroup As SqlParameter, JournalType As SqlParameter, JournalNo As SqlParameter, Remarks As SqlParameter, IncludeSegment As SqlParameter, _
            JournalDate As SqlParameter, Aggregate As SqlParameter, LoginId As SqlParameter, FinCodeOutPut As SqlParameter
        Dim txtAutoNum As DrateTix.FMerge_TextBox
        Dim dCurRate As Double

        Try
            ' The result starts as True, and only the Catch block sets it to False.
            pf_ImportJournalMain = True
            dtTrx_JournalMain = New DataTable
            ' A text box created in code, never shown, acts as the holder that gf_AutoNumber fills
            ' with the next journal number.
            txtAutoNum = New DrateTix.FMerge_TextBox()

            Group = New SqlParameter("@GroupCode", SqlDbType.Int)
            SubGroup = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            Entity = New SqlParameter("@EntityCode", SqlDbType.Int)
            JournalType = New SqlParameter("@JournalType", SqlDbType.NVarChar)
            JournalNo = New SqlParameter("@JournalNo", SqlDbType.NVarChar)
            Remarks = New SqlParameter("@Remarks", SqlDbType.NVarChar)
            IncludeSegment = New SqlParameter("@IncludeSegment", SqlDbType.Bit)
            JournalDate = New SqlParameter("@JournalDate", SqlDbType.DateTime)
            Aggregate = New SqlParameter("@AggregateCode", SqlDbType.NVarChar)
            LoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            FinCodeOutPut = New SqlParameter("@Fin_JournalCodeReturn", SqlDbType.Int)

            dtTrx_JournalMain = ldataset.Tables(ldataset.Tables.IndexOf("Trx_Journal_Main"))

            ' The output parameter is overwritten by the stored procedure with the new journal
            ' code after each header insert. That value is then used to link the detail rows.
            With FinCodeOutPut
                .Direction = ParameterDirection.Output
                .Value = ""
                .Value = 0
            End With

            With dtTrx_JournalMain
                ' The group code is the same for all headers, so it is set once before the loop.
                Group.Value = gCompanyCode
                For iCount As Integer = 0 To .Rows.Count - 1
                    ' Called before each insert with its last argument False, so that
                    ' txtAutoNum.Text holds the number stored as @JournalNo.
                    clsExtended.gf_AutoNumber("JounalAdj", txtAutoNum, "", "", False)
                    ' Both SubGroup and Entity are resolved through pf_RetrieveEntity, from the
                    ' Description and EntityDesc columns respectively.
                    SubGroup.Value = pf_RetrieveEntity(IsDBStrNull(.Rows(iCount).Item("Description")))
                    Entity.Value = pf_RetrieveEntity(IsDBStrNull(.Rows(iCount).Item("EntityDesc")))

                    JournalType.Value = .Rows(iCount).Item("JournalType")

                    JournalNo.Value = txtAutoNum.Text
                    Remarks.Value = .Rows(iCount).Item("Remarks")
                    IncludeSegment.Value = .Rows(iCount).Item("IncludeSegment")
                    JournalDate.Value = .Rows(iCount).Item("JournalDate")
                    Aggregate.Value = .Rows(iCount).Item("AggregateCode")
                    LoginId.Value = gLoginId

                    clsConnection.gf_ExecuteStoredProcedure(True, _
                                                  Data.CommandType.StoredProcedure, _
                                                  "Finproc_Trx_Journal_MainInsert", _
                                                  New SqlParameter() {Group, SubGroup, Entity, JournalType, JournalNo, Remarks, IncludeSegment, JournalDate, Aggregate, LoginId, FinCodeOutPut})


                    ' The sub-group's currency rate is used when a sub-group was resolved, and the
                    ' entity's rate otherwise. A rate that is not above zero is not applied, so
                    ' dCurRate stays 1 for that journal and the amounts are not converted.
                    dCurRate = 1
                    If IsDBStrNull(SubGroup.Value) > "" Then
                        If clsExtended.gf_RetrieveCurrency(SubGroup.Value, "") > 0 Then
                            ' The currency lookup runs a second time to read the rate once the
                            ' first call has shown it to be above zero.
                            dCurRate = clsExtended.gf_RetrieveCurrency(SubGroup.Value, "")
                        End If
                    Else
                        If clsExtended.gf_RetrieveCurrency(Entity.Value, "") > 0 Then
                            dCurRate = clsExtended.gf_RetrieveCurrency(Entity.Value, "")
                        End If
                    End If
                    ' The header's imported Fin_JournalCode selects which detail rows to copy, and
                    ' FinCodeOutPut.Value is the new code they are filed under. This call must
                    ' come after the header insert so the output value is already set. An
                    ' exception thrown inside it falls to this function's Catch, so the remaining
                    ' headers are not imported.
                    pf_ImportJournalDetail(.Rows(iCount).Item("Fin_JournalCode"), FinCodeOutPut.Value, ldataset, dCurRate)
                    ' The auto-number is called again with its last argument True, after the
                    ' journal and its details are written. Since the result is already True, this
                    ' check does not change what the function returns.
                    If clsExtended.gf_AutoNumber("JounalAdj", txtAutoNum, "", "", True) = True Then
                        pf_ImportJournalMain = True
                    End If
                Next
            End With
        Catch ex As Exception
            pf_ImportJournalMain = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function
#End Region

#Region "ImportJournalDetail"
    ''' <summary>
    ''' Has no Try block of its own, so any failure passes up to the Catch in pf_ImportJournalMain.
    ''' </summary>
    Private Function pf_ImportJournalDetail(ByVal sImportFinCode As Integer, ByRef sFinCode As String, ByRef ldataset As DataSet, ByVal dCurRate As Double) As Boolean
        Dim dtDetail As New DataTable
        Dim pparaFinJourCode As New SqlParameter("@Fin_JournalCode", SqlDbType.Int)
        Dim pparaFinCOACode As SqlParameter
        Dim pparadebit As SqlParameter
        Dim pparacredit As SqlParameter
        Dim pparaforexrate As SqlParameter
        Dim pparaforexdebit As SqlParameter
        Dim pparaforexcredit As SqlParameter
        Dim pparaFinIndCode As SqlParameter
        Dim pparaFinCust_Loc As SqlParameter
        Dim pparaFinAsset As SqlParameter

        pparaFinCOACode = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
        pparadebit = New SqlParameter("@Debit", SqlDbType.Decimal)
        pparacredit = New SqlParameter("@Credit", SqlDbType.Decimal)
        pparaforexrate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
        pparaforexdebit = New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
        pparaforexcredit = New SqlParameter("@Forex_Credit", SqlDbType.Decimal)
        pparaFinIndCode = New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
        pparaFinCust_Loc = New SqlParameter("@Fin_Customer_Location", SqlDbType.Int)
        pparaFinAsset = New SqlParameter("@Fin_Customer_Assets", SqlDbType.Int)

        dtDetail = ldataset.Tables(ldataset.Tables.IndexOf("Trx_Journal_Details"))

        With dtDetail
            For iCount As Integer = 0 To .Rows.Count - 1
                ' Only the detail rows belonging to the header being imported are inserted. All
                ' other rows in Trx_Journal_Details are left for their own header.
                If sImportFinCode = .Rows(iCount).Item("Fin_JournalCode") Then
                    ' Every inserted line points at the new journal code returned by the header
                    ' insert, not at the imported code.
                    pparaFinJourCode.Value = sFinCode
                    ' The COA code is mapped to a local level-four account using the journal code,
                    ' COA code and description.
                    pparaFinCOACode.Value = pf_RetrieveCOALevelFour(ldataset, .Rows(iCount).Item("Fin_JournalCode"), .Rows(iCount).Item("COA_Code"), .Rows(iCount).Item("Description"))
                    ' The base amount is the imported amount divided by the rate, while the forex
                    ' columns keep the original. For example, Debit 350 with dCurRate 3.5 gives
                    ' @Debit 100, @Forex_Debit 350 and @Forex_Rate 3.5. When the rate is 1, both
                    ' pairs are equal.
                    pparadebit.Value = IsDBNumberNull(.Rows(iCount).Item("Debit")) / dCurRate
                    pparacredit.Value = IsDBNumberNull(.Rows(iCount).Item("Credit")) / dCurRate
                    pparaforexrate.Value = dCurRate
                    ' The forex amounts are taken raw from the row, whereas the base amounts above
                    ' first pass through IsDBNumberNull.
                    pparaforexdebit.Value = .Rows(iCount).Item("Debit")
                    pparaforexcredit.Value = .Rows(iCount).Item("Credit")
                    pparaFinIndCode.Value = pf_RetrieveIndustries(.Rows(iCount).Item("IndustriesCode"), .Rows(iCount).Item("Industries_Desc"))
                    pparaFinCust_Loc.Value = pf_RetrieveCountry(.Rows(iCount).Item("CountryCode"), .Rows(iCount).Item("Cust_Location_Desc"))
                    ' The customer-assets code is resolved through pf_RetrieveCountry as well,
                    ' using the Cust_Assets columns.
                    pparaFinAsset.Value = pf_RetrieveCountry(.Rows(iCount).Item("Cust_Assets_Code"), .Rows(iCount).Item("Cust_Assets_Desc"))

                    clsConnection.gf_ExecuteStoredProcedure(True, _
                                                      Data.CommandType.StoredProcedure, _
                                                      "Finproc_Trx_Journal_DetailsInsert", _
                                                      New SqlParameter() {pparaFinJourCode, pparaFinCOACode, pparadebit, pparacredit, pparaforexrate, pparaforexdebit, pparaforexcredit, pparaFinIndCode, pparaFinCust_Loc, pparaFinAsset})
                End If

            Next
        End With

    End Function
#End Region
End Class
