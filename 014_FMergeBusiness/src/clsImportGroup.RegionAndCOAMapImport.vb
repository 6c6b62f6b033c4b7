' Copies several tables of an imported DataSet into the database, one stored-procedure call per
' source row: investing-company history, regions and their country details, COA import
' trial-balance rows, COA formulas, and COA maps with their country-asset details. Each method
' looks up its table by name, builds its SqlParameter objects once, and overwrites their values
' for each row. Codes carried by the source rows are translated into the target database's codes
' before insert: entity names through pf_RetrieveEntity, COA levels through the level helpers, and
' region codes by re-reading regions that Region has just inserted. Region stores its tables in
' the dtRegion and dtRegionDetail fields, which RegionDetails and pf_RegionCode read, so Region
' has to run before either. Any exception goes to gclsError.gf_ErrorHandler, and the method then
' reports False.
Imports FMergeBusiness.clsImportGroup
Imports System.Data.SqlClient
Imports FMerge.utility


Partial Public Class clsImportGroup
    Inherits clsData

    ''' <summary>
    ''' Writes the share-history rows belonging to one imported entity under that entity's code in
    ''' the target database. sImportedEntityMainCode selects the source rows and sFinEntityMainCode
    ''' is the code they are stored under.
    ''' </summary>
    Private Function pf_InsertTrx_Investment_Company(ByRef lDataset As DataSet, ByVal sImportedEntityMainCode As String, ByRef sFinEntityMainCode As String) As Boolean
        Try
            Dim dtTrx_Investing_Company As New DataTable
            Dim paramInvestingCompanyCode As New SqlParameter("@InvestingCompanyCode", SqlDbType.Int)
            Dim parFin_Entity_Main_Code As New SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
            Dim parInvesting_Comp As New SqlParameter("@Investing_Company", SqlDbType.Int)
            Dim parNoOfSharePurchased As New SqlParameter("@NoOfSharePurchased", SqlDbType.Decimal)
            Dim parTotalShareIssued As New SqlParameter("@TotalShareIssued", SqlDbType.Decimal)
            Dim parTrxDate As New SqlParameter("@TrxDate", SqlDbType.NVarChar, 100)
            Dim parLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim parInvestingCompanyCodeReturn As New SqlParameter("@InvestingCompanyCodeReturn", SqlDbType.Int)
            Dim parEntityAssociateCost As New SqlParameter("@EntityAssociateCost", SqlDbType.Decimal)
            ' If the dataset has no table of this name, IndexOf returns -1 and indexing with -1
            ' throws, so the catch reports the error and the function returns False.
            dtTrx_Investing_Company = lDataset.Tables(lDataset.Tables.IndexOf("Trx_Investing_Company"))

            ' With an empty target code nothing is inserted, and the function reaches its end
            ' without a Return, so it yields the Boolean default, False.
            If sFinEntityMainCode <> "" Then
                parFin_Entity_Main_Code.Value = sFinEntityMainCode

                ' These three values are the same for every row, so they are set once outside the
                ' loop; the input code of 0 is sent unchanged on every call.
                parInvestingCompanyCodeReturn.Direction = ParameterDirection.Output
                parInvestingCompanyCodeReturn.Value = ""
                paramInvestingCompanyCode.Value = 0

                For i = 0 To dtTrx_Investing_Company.Rows.Count - 1
                    ' Only rows whose Fin_Entity_Main_Code equals the imported entity's code are
                    ' copied; rows of other entities in the same table are skipped.
                    If sImportedEntityMainCode = dtTrx_Investing_Company.Rows(i).Item("Fin_Entity_Main_Code") Then
                        ' The investee is stored in the source as a description and is turned into
                        ' a target entity code by name, not copied as a code.
                        parInvesting_Comp.Value = pf_RetrieveEntity(dtTrx_Investing_Company.Rows(i).Item("Description"))
                        parNoOfSharePurchased.Value = dtTrx_Investing_Company.Rows(i).Item("NoOfSharePurchased")
                        parTotalShareIssued.Value = dtTrx_Investing_Company.Rows(i).Item("TotalShareIssued")
                        parTrxDate.Value = dtTrx_Investing_Company.Rows(i).Item("TrxDate")
                        parLoginId.Value = gLoginId
                        parEntityAssociateCost.Value = IsDBNumberNull(dtTrx_Investing_Company.Rows(i).Item("EntityAssociateCost"))

                        ' One insert runs per matching row, each time with the same parameter
                        ' objects carrying that row's values.
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_Entity_HistoryInsert", _
                        New SqlParameter() {paramInvestingCompanyCode, parFin_Entity_Main_Code, parInvesting_Comp, _
                        parNoOfSharePurchased, parTrxDate, parLoginId, parTotalShareIssued, parEntityAssociateCost, parInvestingCompanyCodeReturn})
                    End If
                Next
                Return True
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts every M_Region row under the current company and loads dtRegion and dtRegionDetail,
    ''' which RegionDetails and pf_RegionCode then read.
    ''' </summary>
    Private Function Region(ByRef lDataset As DataSet) As Boolean
        Try

            Dim SP As String
            Dim blnResult As Boolean
            Dim I As Integer
            blnResult = True

            ' When the dataset has no tables, both fields keep whatever they held before, and the
            ' loop below runs over that earlier table.
            If lDataset.Tables.Count > 0 Then
                dtRegion = lDataset.Tables(lDataset.Tables.IndexOf("M_Region"))
                dtRegionDetail = lDataset.Tables(lDataset.Tables.IndexOf("M_Region_Details"))
            End If

            Dim parFin_RegionCode As New SqlParameter("@Fin_RegionCode", SqlDbType.Int)
            Dim paramGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim parRegionCode As New SqlParameter("@RegionCode", SqlDbType.NVarChar, 20)
            Dim parDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim parType As New SqlParameter("@Type", SqlDbType.NVarChar, 100)
            Dim parLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim parFinRegionCodeReturn As New SqlParameter("@FinRegionCodeReturn", SqlDbType.Int)


            With dtRegion
                If .Rows.Count > 0 Then
                    For I = 0 To .Rows.Count - 1
                        SP = "Finproc_M_RegionInsert"
                        paramGroupCode.Value = gCompanyCode
                        parRegionCode.Value = .Rows(I).Item("RegionCode")
                        parDescription.Value = .Rows(I).Item("Description")
                        parType.Value = .Rows(I).Item("Type")
                        parLoginId.Value = gLoginId
                        parFinRegionCodeReturn.Direction = ParameterDirection.Output
                        ' The output parameter is passed, but its value is not read afterwards;
                        ' region codes are recovered later by pf_RegionCode.
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, SP, New SqlParameter() {paramGroupCode, parRegionCode, parDescription, _
                                                                                                parType, parLoginId, parFinRegionCodeReturn})
                    Next
                End If
            End With

            Return blnResult

        Catch ex As Exception
            ' Assigning to the function name sets the result to False, because the catch has no
            ' Return.
            Region = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Inserts each region-to-country row from dtRegionDetail, so it relies on Region having loaded
    ''' both fields and inserted the regions first.
    ''' </summary>
    Private Function RegionDetails() As Boolean
        Try
            Dim blnResult As Boolean
            Dim SP As String
            Dim I As Integer
            blnResult = True

            Dim parFin_RegionCode As New SqlParameter("@Fin_RegionCode", SqlDbType.Int)
            Dim parFin_CountryCode As New SqlParameter("@Fin_CountryCode", SqlDbType.Int)


            SP = "Finproc_M_Region_DetailsInsert"

            With dtRegionDetail
                If .Rows.Count > 0 Then
                    For I = 0 To .Rows.Count - 1

                        ' The detail row holds the source's region code, which is translated to
                        ' the target's code. For example, a source code of 7 belonging to the row
                        ' with RegionCode NE resolves to whatever Fin_RegionCode the database now
                        ' holds for NE, say 42, and 42 is what gets inserted.
                        parFin_RegionCode.Value = pf_RegionCode(IsDBStrNull(.Rows(I).Item("Fin_RegionCode")))
                        parFin_CountryCode.Value = .Rows(I).Item("Fin_CountryCode")

                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, SP, New SqlParameter() {parFin_RegionCode, parFin_CountryCode})

                    Next
                End If
            End With
                Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Maps a source Fin_RegionCode to the target database's Fin_RegionCode by finding the source
    ''' region in dtRegion and then looking up the same region by its attributes in the database.
    ''' </summary>
    Private Function pf_RegionCode(ByRef FinRegionCode As String) As String
        Try
            Dim ds As DataSet

            Dim SP As String
            Dim i As Integer

            ' An empty code, which includes a null column read through IsDBStrNull, maps straight
            ' to an empty string with no database call.
            If FinRegionCode = "" Then
                Return ""
            End If

            SP = "Finproc_M_Region_ImportSelect"

            With dtRegion
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' The loop does not stop at the first match, so if several source rows
                        ' share the code, the result comes from the last one whose lookup found a
                        ' row.
                        If .Rows(i).Item("Fin_RegionCode") = FinRegionCode Then
                            Dim parGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
                            Dim parRegionCode As New SqlParameter("@RegionCode", SqlDbType.NVarChar, 20)
                            Dim parDesc As New SqlParameter("@Desc", SqlDbType.NVarChar, 100)
                            Dim parType As New SqlParameter("@Type", SqlDbType.NVarChar, 100)

                            parGroupCode.Value = gCompanyCode
                            parRegionCode.Value = .Rows(i).Item("RegionCode")
                            parDesc.Value = .Rows(i).Item("Description")
                            parType.Value = .Rows(i).Item("Type")

                            ' The lookup uses group, RegionCode, description and type, so it finds
                            ' the region inserted by Region from the same source row.
                            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, SP, New SqlParameter() {parGroupCode, parRegionCode, parDesc, parType})

                            ' When the lookup finds nothing, the result is never assigned and the
                            ' function returns Nothing.
                            If ds.Tables(0).Rows.Count > 0 Then
                                pf_RegionCode = ds.Tables(0).Rows(0).Item("Fin_RegionCode")
                            End If


                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Inserts every Trx_COAImport_TB row for the current company with the entity resolved from its
    ''' name; an empty table inserts nothing and still returns True.
    ''' </summary>
    Private Function pf_ImportCOAImportTB(ByRef ldataset As DataSet) As Boolean
        Try
            Dim dtTrx_COAImport_TB As DataTable

            dtTrx_COAImport_TB = New DataTable

            Dim parGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim parEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim parSubGroupCode As New SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim parAccSource As New SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            Dim parDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim parLoginId As New SqlParameter("@LoginId", SqlDbType.Int)

            dtTrx_COAImport_TB = ldataset.Tables(ldataset.Tables.IndexOf("Trx_COAImport_TB"))

            For i = 0 To dtTrx_COAImport_TB.Rows.Count - 1

                parGroupCode.Value = gCompanyCode
                ' Subgroup is always 0 for these rows, so the entity is what identifies the owner.
                parSubGroupCode.Value = 0
                parEntityCode.Value = pf_RetrieveEntity(dtTrx_COAImport_TB.Rows(i).Item("EntityName"))
                parAccSource.Value = dtTrx_COAImport_TB.Rows(i).Item("AccSource")
                parDescription.Value = dtTrx_COAImport_TB.Rows(i).Item("Description")
                parLoginId.Value = gLoginId

                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_COAImport_TBInsert", _
                              New SqlParameter() {parGroupCode, parSubGroupCode, parEntityCode, _
                              parAccSource, parDescription, parLoginId})
            Next

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts every M_COAFormula row as a new formula for the current company. Each row's account
    ''' range runs from FromAccCode to ToAccCode, and its entity and level-one code are translated
    ''' to target values.
    ''' </summary>
    Private Function pf_ImportMapFormula(ByRef lDataset As DataSet) As Boolean
        Try
            Dim dtM_COAFormula As New DataTable

            Dim parGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim parFin_COAFormulaCode As New SqlParameter("@Fin_COAFormulaCode", SqlDbType.Int)
            Dim parSubGroupCode As New SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim parEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim parFromAccCode As New SqlParameter("@FromAccCode", SqlDbType.NVarChar, 100)
            Dim parToAccCode As New SqlParameter("@ToAccCode", SqlDbType.NVarChar, 100)
            Dim parFinAccountTypeCode As New SqlParameter("@Fin_AccountTypeCode", SqlDbType.Int)
            Dim parCOALevelOne As New SqlParameter("@Fin_COA_LevelOne_Code", SqlDbType.Int)
            Dim parFinCOAFormulaCodeReturn As New SqlParameter("@Fin_COAFormulaCodeReturn", SqlDbType.Int)

            dtM_COAFormula = lDataset.Tables(lDataset.Tables.IndexOf("M_COAFormula"))

            With dtM_COAFormula
                For i = 0 To .Rows.Count - 1
                    parGroupCode.Value = gCompanyCode
                    ' A formula code of 0 is sent on every call, together with subgroup 0.
                    parFin_COAFormulaCode.Value = 0
                    parSubGroupCode.Value = 0
                    
                    parEntityCode.Value = pf_RetrieveEntity(.Rows(i).Item("EntityName"))
                    parFinAccountTypeCode.Value = .Rows(i).Item("Fin_AccountTypeCode")
                    parFromAccCode.Value = .Rows(i).Item("FromAccCode")
                    parToAccCode.Value = .Rows(i).Item("ToAccCode")

                    ' The level-one code and its description are both passed, so the helper can
                    ' resolve the target level-one code from the source values.
                    parCOALevelOne.Value = pf_RetrieveCOALevelOne(.Rows(i).Item("COA_LevelOne_Code"), .Rows(i).Item("LevelOne_Desc"))

                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_M_COAFormulaInsert", _
                                                       New SqlParameter() {parFin_COAFormulaCode, parGroupCode, parSubGroupCode, parEntityCode, _
                                                       parFromAccCode, parToAccCode, parFinAccountTypeCode, parCOALevelOne, parFinCOAFormulaCodeReturn})

                Next
            End With
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts each Trx_COAMap row and reads back the map code the database assigned. Its
    ''' country-asset, country-location and industry details are then attached under that code.
    ''' </summary>
    Private Function pf_ImportCOAMap(ByRef ldataset As DataSet) As Boolean
        Try
            Dim dtCOAMap As DataTable
            dtCOAMap = New DataTable

            Dim parGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim parSubGroupCode As New SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim parEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim parAccSource As New SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            Dim parFinAcctTypeCode As New SqlParameter("@Fin_AccountTypeCode", SqlDbType.Int)
            Dim parCOALevelOne As New SqlParameter("@Fin_COA_LevelOne_Code", SqlDbType.Int)
            Dim parFinCOACode As New SqlParameter("@Fin_COA_Code", SqlDbType.Int)

            Dim ds As Object
            Dim strSql As Object
            Dim FinCOAMapCode As Integer
            dtCOAMap = ldataset.Tables(ldataset.Tables.IndexOf("Trx_COAMap"))

            With dtCOAMap
                For i = 0 To .Rows.Count - 1

                    parGroupCode.Value = gCompanyCode
                    parSubGroupCode.Value = 0
                    parEntityCode.Value = pf_RetrieveEntity(.Rows(i).Item("EntityName"))
                    parAccSource.Value = .Rows(i).Item("AccSource")
                    parFinAcctTypeCode.Value = .Rows(i).Item("Fin_AccountTypeCode")

                    parCOALevelOne.Value = pf_RetrieveCOALevelOne(.Rows(i).Item("Trx_COAMapLevel1_Code"), .Rows(i).Item("Trx_COAMapLevel1_Desc"))

                    ' The whole dataset is passed along because the level-four lookup receives it
                    ' as well as the row's code, COA code and description.
                    parFinCOACode.Value = pf_RetrieveCOALevelFour(ldataset, _
                        .Rows(i).Item("Fin_COA_Code"), _
                        .Rows(i).Item("COA_Code"), _
                        .Rows(i).Item("Description"))

                    ' The insert is not given an output parameter, so the new map code has to be
                    ' read back by the query below.
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                              "Finproc_Trx_COAMapInsert", _
                                              New SqlParameter() {parGroupCode, parSubGroupCode, parEntityCode, _
                                              parAccSource, parFinAcctTypeCode, parCOALevelOne, parFinCOACode})

                    ' The row is found again by group and AccSource, with single quotes in
                    ' AccSource doubled so that a value such as O'Neil stays inside the string
                    ' literal.
                    strSql = "SELECT COAMap_Code FROM Trx_COAMAP WITH (NOLOCK) WHERE " + vbCrLf + _
                             "GroupCode='" + gCompanyCode + "' AND " + vbCrLf + _
                             "AccSource='" & Replace(parAccSource.Value & "", "'", "''") & "'"

                    ' Subgroup is set to 0 for every row above, so in this method the entity
                    ' branch is the one that runs.
                    If CInt(IsDBNumberNothing(parSubGroupCode.Value)) > 0 Then
                        strSql = strSql & " AND ISNULL(SubGroupCode,0)=ISNULL(" & _
                                       parSubGroupCode.Value & ",0) "
                    Else
                        strSql = strSql & " AND ISNULL(EntityCode,0)=ISNULL(" & _
                                             parEntityCode.Value & ",0) "

                    End If

                    ds = gf_ExecuteDataset(strSql)

                    ' When no map row is found, the map step has failed and no detail rows are
                    ' attached.
                    If ds.Tables(0).Rows.Count > 0 Then
                        ' The first column of the first row returned is used as the new map code.
                        FinCOAMapCode = ds.Tables(0).Rows(0).Item(0)
                    Else
                        Return False
                    End If
                    ' The three detail imports run in this order, and the first one that fails
                    ' ends the whole import with False; maps and details already inserted for
                    ' earlier rows are not removed here.
                    If Not pf_ImportCOAMap_Details_Country_Asserts(ldataset, .Rows(i).Item("COAMap_Code"), FinCOAMapCode) Then
                        Return False
                    End If

                    If Not pf_ImportCOAMap_Details_Country_Location(ldataset, .Rows(i).Item("COAMap_Code"), FinCOAMapCode) Then
                        Return False
                    End If

                    If Not pf_ImportCOAMap_Details_Industries(ldataset, .Rows(i).Item("COAMap_Code"), FinCOAMapCode) Then
                        Return False
                    End If

                Next
            End With

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts the country-asset rows of one imported map under the map code assigned in the target
    ''' database. The declaration has no As clause, so the result is an Object holding True or
    ''' False.
    ''' </summary>
    Private Function pf_ImportCOAMap_Details_Country_Asserts(ByRef ldataset As DataSet, _
        ByVal sImportedMapCode As String, ByRef sFinCOAMapCode As Integer)
        Try
            Dim dtCOAMap_Country_Assets As New DataTable

            dtCOAMap_Country_Assets = ldataset.Tables(ldataset.Tables.IndexOf("Trx_COAMap_Details_Country_Assets"))

            Dim parCOAMapCode As New SqlParameter("@COAMap_Code", SqlDbType.Int)
            Dim parCountryCode As New SqlParameter("@Fin_CountryCode", SqlDbType.Int)
            Dim parInactive As New SqlParameter("@Inactive", SqlDbType.Int)

            ' The target map code is the same for every detail row, so it is set once before the
            ' loop.
            parCOAMapCode.Value = sFinCOAMapCode

            With dtCOAMap_Country_Assets
                For i = 0 To .Rows.Count - 1
                    ' Only rows whose COAMap_Code equals the source map's code belong to this map;
                    ' all other rows are skipped.
                    If sImportedMapCode = .Rows(i).Item("COAMap_Code") Then
                        parCountryCode.Value = .Rows(i).Item("Fin_CountryCode")
                        ' The Inactive column is converted with CBool before being assigned to the
                        ' Int parameter.
                        parInactive.Value = CBool(.Rows(i).Item("Inactive"))

                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_COAMap_Details_Country_AssetsInsert", _
                                New SqlParameter() {parCOAMapCode, parCountryCode, parInactive})
                    End If
                Next
            End With
            ' An empty table, or a map with no matching rows, still returns True.
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
End Class
