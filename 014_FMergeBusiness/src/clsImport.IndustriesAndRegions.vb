' Copies industry and region master data from a source DataSet into the target database and
' rewrites source-side codes as target-side codes. IndustryGroup and Region load the named source
' tables into module-level DataTable fields and insert the parent rows. IndustryMainGroup,
' IndustryGroupDetails, IndustryMainGroupDetails and RegionDetails read from those fields, so the
' loader for each area must run first. The pf_ lookup helpers find the source row for a code, then
' query the target by company, code and description. Parent rows must already be inserted before
' the detail functions run, or the lookups return "0" and the link rows get that code.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class clsImport
    Inherits clsData


#Region "Import Module Level Datatables"

#End Region

    ''' <summary>
    ''' Translates a source level-three chart-of-accounts code into the target's code. It scans
    ''' dtCOALevelThree for the row whose Fin_COA_LevelThree_Code equals the input, then asks the
    ''' target procedure for a match on company, COA_LevelThree_Code and Description. The first
    ''' returned row's Fin_COA_LevelThree_Code is the result. If a matching source row finds nothing
    ''' in the target, the loop keeps scanning later rows with the same code.
    ''' </summary>
    Private Function pf_COA4FindCOA3(ByRef FinCOAThreeCode As String) As String
        Try
            ' Default result when no source row matches or no target row is found; any exception
            ' also resets it to "0".
            pf_COA4FindCOA3 = "0"

            Dim ldstIND As DataSet
            Dim lStrProcIND As String

            Dim i As Integer

            Dim ldtTable As DataTable
            Dim lParaGroupCode As SqlParameter
            Dim lParaCOALevelThreeCode As SqlParameter
            Dim lParaDescription As SqlParameter

            lStrProcIND = "Finproc_M_COA_LevelThreeImportSelect"

            ' An empty code returns "" rather than "0", so callers can tell "no code given" from
            ' "not found".
            If FinCOAThreeCode = "" Then
                pf_COA4FindCOA3 = ""
                Exit Function
            End If


            ' dtCOALevelThree is a module-level table filled elsewhere; if it is Nothing, the Rows
            ' access throws and the Catch returns "0".
            ldtTable = dtCOALevelThree
            If ldtTable.Rows.Count > 0 Then
                For i = 0 To ldtTable.Rows.Count - 1
                    ' With Option Strict Off, this compares a late-bound Object cell with a
                    ' String. A DBNull cell here raises an exception, which is caught and turns
                    ' the result into "0".
                    If ldtTable.Rows(i)("Fin_COA_LevelThree_Code") = FinCOAThreeCode Then
                        ''Note: Industry Code is not same in source DB so we are using Description To find the code in Visual DB
                        lParaGroupCode = New SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
                        lParaCOALevelThreeCode = New SqlParameter("@LevelCode", SqlDbType.Int)
                        lParaDescription = New SqlParameter("@Desc", SqlDbType.NVarChar, 100)

                        lParaGroupCode.Value = gCompanyCode
                        lParaCOALevelThreeCode.Value = ldtTable.Rows(i)("COA_LevelThree_Code")
                        lParaDescription.Value = ldtTable.Rows(i)("Description")
                        ' The parameter objects are created inside the loop, so each call gets new
                        ' instances. Only the first target row of the result set is used.
                        ldstIND = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, lStrProcIND, lParaGroupCode, lParaCOALevelThreeCode, lParaDescription)
                        ' Assigning the Object cell to the String return relies on implicit
                        ' conversion under Option Strict Off.
                        If ldstIND.Tables(0).Rows.Count > 0 Then
                            pf_COA4FindCOA3 = ldstIND.Tables(0).Rows(0)("Fin_COA_LevelThree_Code")
                            Exit For
                        End If
                    End If
                Next

            End If
            ldtTable = Nothing

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' Errors are reported through gclsError before the neutral "0" is returned, so callers
            ' continue with a zero code instead of failing.
            pf_COA4FindCOA3 = "0"
        End Try

    End Function

#Region "'Industry Group"

    ''' <summary>
    ''' Inserts every source industry group into the target and returns False at the first row the
    ''' procedure rejects. It also loads the four industry tables used by IndustryGroupDetails,
    ''' IndustryMainGroup, IndustryMainGroupDetails and the lookup helpers, so it must run before
    ''' any of them.
    ''' </summary>
    Private Function IndustryGroup(ByVal ldataset As DataSet) As Boolean
        Try
            IndustryGroup = True
            Dim lstrProIG As String
            Dim lStrPara As SqlParameter
            Dim lParaGroupCode As SqlParameter
            Dim lParaGroupCodeReturn As SqlParameter
            Dim lParaFinGroupCode As SqlParameter
            Dim lParaGroupDesc As SqlParameter
            Dim lParaLoginId As SqlParameter
            Dim lintCountI As Integer
            Dim ldtTable As DataTable

            lstrProIG = "Finproc_M_IndustryGroup_MainInsert"

            ' When the DataSet has no tables the fields keep whatever they held before. If they
            ' were never set, the Rows access below throws and the function returns False through
            ' the Catch.
            If ldataset.Tables.Count > 0 Then
                dtIndustryGroup = ldataset.Tables(ldataset.Tables.IndexOf("M_IndustryGroup_Main"))
                dtIndustryGroupDetails = ldataset.Tables(ldataset.Tables.IndexOf("M_IndustryGroup_Details"))
                dtIndustryMainGroup = ldataset.Tables(ldataset.Tables.IndexOf("M_IndustryMainGroup_Main"))
                dtIndustryMainGroupDetails = ldataset.Tables(ldataset.Tables.IndexOf("M_IndustryMainGroup_Details"))

            End If


            ' The parameters are built once and reused for every row; only their Value is replaced
            ' on each pass.
            lParaGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lParaFinGroupCode = New SqlParameter("@Fin_IndustryGroupCode", SqlDbType.Int)
            lStrPara = New SqlParameter("@IndustryGroupCode", SqlDbType.NVarChar, 20)
            lParaGroupDesc = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            lParaLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            lParaGroupCodeReturn = New SqlParameter("@Fin_IndustryGroupCodeReturn", SqlDbType.Int)

            ldtTable = dtIndustryGroup
            ' An empty source table inserts nothing and the function still returns True.
            If ldtTable.Rows.Count > 0 Then
                For lintCountI = 0 To ldtTable.Rows.Count - 1


                    lParaGroupCode.Value = gCompanyCode

                    lStrPara.Value = ldtTable.Rows(lintCountI)("IndustryGroupCode")
                    lParaGroupDesc.Value = ldtTable.Rows(lintCountI)("Description")

                    lParaLoginId.Value = clsExtended.IsDBNumberNull(ldtTable.Rows(lintCountI)("LoginId"))

                    lParaGroupCodeReturn.Direction = ParameterDirection.Output

                    ' A return value of 0 from the execute helper counts as failure. Earlier rows
                    ' have already been written, and no later rows are attempted.
                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrProIG, lParaFinGroupCode, lParaGroupCode, lStrPara, lParaGroupDesc, lParaLoginId, lParaGroupCodeReturn) = 0 Then
                        IndustryGroup = False
                        Exit For
                    End If

                Next

            End If
            ldtTable = Nothing

        Catch ex As Exception
            IndustryGroup = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' Inserts the links between industry groups and industries. It reads dtIndustryGroupDetails,
    ''' which IndustryGroup must have loaded, and translates both codes to target codes before each
    ''' insert. The groups must already exist in the target for pf_FinIndGroupCode to find them.
    ''' </summary>
    Private Function IndustryGroupDetails() As Boolean
        Try
            IndustryGroupDetails = True
            Dim lstrProIGD As String
            Dim lParaFinGroupCode As SqlParameter
            Dim lParaFinIndusCode As SqlParameter
            Dim lintCountI As Integer
            Dim ldtTable As DataTable

            lstrProIGD = "Finproc_M_IndustryGroup_DetailsInsert"

            lParaFinGroupCode = New SqlParameter("@Fin_IndustryGroupCode", SqlDbType.Int)
            lParaFinIndusCode = New SqlParameter("@IndustriesCode", SqlDbType.Int)

            ' A Nothing table throws here, and the Catch turns that into a False result.
            ldtTable = dtIndustryGroupDetails
            If ldtTable.Rows.Count > 0 Then
                For lintCountI = 0 To ldtTable.Rows.Count - 1

                    ' IsDBStrNull turns the source cell into a string. The lookup then queries the
                    ' target by the matching group row's code and description, so an unmatched
                    ' group yields "0" (or "" for an empty code).
                    lParaFinGroupCode.Value = pf_FinIndGroupCode(clsExtended.IsDBStrNull(ldtTable.Rows(lintCountI)("Fin_IndustryGroupCode")))
                    ' Industry codes are mapped through the in-memory dtIndustries table rather
                    ' than through a database call, unlike the group code above.
                    lParaFinIndusCode.Value = pf_indusCode(clsExtended.IsDBStrNull(ldtTable.Rows(lintCountI)("Fin_IndustriesCode")))

                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrProIGD, lParaFinGroupCode, lParaFinIndusCode) = 0 Then
                        IndustryGroupDetails = False
                        Exit For
                    End If

                Next
            End If
            ldtTable = Nothing

        Catch ex As Exception
            IndustryGroupDetails = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Translates a source industry group code into the target's code. It finds the source row in
    ''' dtIndustryGroup and queries the target with its IndustryGroupCode and Description. Unlike
    ''' the other lookups, it stops at the first matching source row even when the target returns
    ''' nothing, and gives 0 in that case.
    ''' </summary>
    Private Function pf_FinIndGroupCode(ByRef FinDGC As String) As String
        Try
            pf_FinIndGroupCode = "0"
            Dim ldstIND As DataSet
            Dim lStrProcIND As String

            Dim i As Integer
            Dim lParaGroupCode As SqlParameter
            Dim lParaIndusCode As SqlParameter
            Dim lParaDescription As SqlParameter

            ' An empty code short-circuits to "" without touching the table or the database.
            If FinDGC = "" Then
                pf_FinIndGroupCode = ""
                Exit Function
            End If
            lStrProcIND = "Finproc_M_IndustryGroup_ImportSelect"

            Dim ldtTable As DataTable
            ldtTable = dtIndustryGroup
            If ldtTable.Rows.Count > 0 Then
                For i = 0 To ldtTable.Rows.Count - 1
                    ' A source code that matches no row leaves the default "0" in place.
                    If ldtTable.Rows(i)("Fin_IndustryGroupCode") = FinDGC Then

                        'Note: Industry Code is not same in source DB so we are using Description To find the code in Visual DB
                        lParaGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
                        lParaIndusCode = New SqlParameter("@IndusCode", SqlDbType.NVarChar, 20)
                        lParaDescription = New SqlParameter("@Desc", SqlDbType.NVarChar, 100)

                        lParaGroupCode.Value = gCompanyCode
                        lParaIndusCode.Value = ldtTable.Rows(i)("IndustryGroupCode")
                        lParaDescription.Value = ldtTable.Rows(i)("Description")
                        ldstIND = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, lStrProcIND, lParaGroupCode, lParaIndusCode, lParaDescription)
                        ' Only the first result row is read, so if the target holds several rows
                        ' with the same code and description, the first one returned wins.
                        If ldstIND.Tables(0).Rows.Count > 0 Then
                            pf_FinIndGroupCode = ldstIND.Tables(0).Rows(0)("Fin_IndustryGroupCode")
                            Exit For
                        Else
                            ' The Integer 0 is converted to the String "0" under Option Strict
                            ' Off, which matches the default.
                            pf_FinIndGroupCode = 0
                            Exit For
                        End If

                    End If
                Next

            End If
            ldtTable = Nothing

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            pf_FinIndGroupCode = "0"
        End Try
    End Function

    ''' <summary>
    ''' Maps a source industry code to its new target code using dtIndustries, which holds both
    ''' Fin_IndustriesCode and Fin_New_IndustriesCode. No database call is made. Every outcome other
    ''' than a found, non-zero new code returns "0".
    ''' </summary>
    Private Function pf_indusCode(ByRef IndCode As String) As String
        Try
            pf_indusCode = "0"
            Dim lDtaRow As DataRow()
            Dim lstrFind As String
            Dim ldtTable As DataTable

            ' "" and "0" both mean "no industry" and map straight to "0". This differs from the
            ' other lookups, which return "" for an empty code.
            If IndCode = "" Or IndCode = "0" Then
                pf_indusCode = "0"
                Exit Function
            End If
            ldtTable = dtIndustries

            If ldtTable.Rows.Count > 0 Then
                ' Single quotes are doubled for the Select filter syntax. For example, the code
                ' A'1 becomes the filter Fin_IndustriesCode = 'A''1', so a quote in the data
                ' cannot break the expression.
                lstrFind = "Fin_IndustriesCode = '" & IndCode.Replace("'", "''") & "'"
                lDtaRow = ldtTable.Select(lstrFind)
                If lDtaRow.Length > 0 Then
                    ' If IsDBNumberNothing yields 0 for the new code, the result is "0" rather
                    ' than the raw cell. Only the first matching row is considered.
                    If clsExtended.IsDBNumberNothing(lDtaRow(0)("Fin_New_IndustriesCode")) = 0 Then
                        pf_indusCode = "0"
                    Else
                        pf_indusCode = lDtaRow(0)("Fin_New_IndustriesCode")
                    End If

                Else
                    pf_indusCode = "0"
                End If


            End If
            ldtTable = Nothing

        Catch ex As Exception
            pf_indusCode = "0"
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region


#Region "Industry Main Group"

    ''' <summary>
    ''' Inserts every row of dtIndustryMainGroup into the target and returns False at the first
    ''' rejected row. The table comes from IndustryGroup, so that function must have run first.
    ''' </summary>
    Private Function IndustryMainGroup() As Boolean
        Try
            IndustryMainGroup = True

            Dim lstrProIMG As String
            Dim lStrPara As SqlParameter
            Dim lParaGroupCode As SqlParameter
            Dim lParaGroupCodeReturn As SqlParameter
            Dim lParaFinGroupCode As SqlParameter
            Dim lParaGroupDesc As SqlParameter
            Dim lParaIndusGroupCode As SqlParameter
            Dim lParaLoginId As SqlParameter

            Dim lintCountI As Integer
            Dim ldtTable As DataTable


            lstrProIMG = "Finproc_M_IndustryMainGroup_MainInsert"

            lParaGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lParaFinGroupCode = New SqlParameter("@Fin_IndustryMainGroupCode", SqlDbType.Int)
            lStrPara = New SqlParameter("@IndustryMainGroupCode", SqlDbType.NVarChar, 20)
            lParaGroupDesc = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            lParaGroupCodeReturn = New SqlParameter("@Fin_IndustryGroupCodeReturn", SqlDbType.Int)
            lParaIndusGroupCode = New SqlParameter("@IndustryGroupCode", SqlDbType.Int)
            lParaLoginId = New SqlParameter("@LoginId", SqlDbType.Int)

            ' The same empty-table and Nothing-table outcomes apply as in IndustryGroup: no rows
            ' gives True, a Nothing table gives False through the Catch.
            ldtTable = dtIndustryMainGroup
            If ldtTable.Rows.Count > 0 Then
                For lintCountI = 0 To ldtTable.Rows.Count - 1

                    lParaGroupCode.Value = gCompanyCode
                    lStrPara.Value = ldtTable.Rows(lintCountI)("IndustryMainGroupCode")
                    lParaGroupDesc.Value = ldtTable.Rows(lintCountI)("Description")

                    lParaLoginId.Value = clsExtended.IsDBNumberNull(ldtTable.Rows(lintCountI)("LoginId"))

                    lParaGroupCodeReturn.Direction = ParameterDirection.Output

                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrProIMG, lParaFinGroupCode, lParaGroupCode, lStrPara, lParaGroupDesc, lParaLoginId, lParaGroupCodeReturn) = 0 Then
                        IndustryMainGroup = False
                        Exit For
                    End If

                Next

            End If
            ldtTable = Nothing

        Catch ex As Exception
            IndustryMainGroup = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Inserts the links between industry main groups and industry groups. Both codes are
    ''' translated through target lookups, so both the main groups and the groups must already be
    ''' inserted. The first rejected row stops the loop and makes the result False.
    ''' </summary>
    Private Function IndustryMainGroupDetails() As Boolean
        Try
            IndustryMainGroupDetails = True

            Dim lstrProIMGD As String
            Dim lParaFinMGCode As SqlParameter
            Dim lParaFinIndGroupCode As SqlParameter
            Dim lintCountI As Integer
            Dim ldtTable As DataTable

            lstrProIMGD = "Finproc_M_IndustryMainGroup_DetailsInsert"

            lParaFinMGCode = New SqlParameter("@Fin_IndustryMainGroupCode", SqlDbType.Int)
            lParaFinIndGroupCode = New SqlParameter("@IndustryGroupCode", SqlDbType.Int)


            ldtTable = dtIndustryMainGroupDetails
            If ldtTable.Rows.Count > 0 Then
                For lintCountI = 0 To ldtTable.Rows.Count - 1

                    ' The main-group code is resolved through dtIndustryMainGroup and the target's
                    ' main-group select procedure.
                    lParaFinMGCode.Value = pf_FinIndMainGroup(clsExtended.IsDBStrNull(ldtTable.Rows(lintCountI)("Fin_IndustryMainGroupCode")))

                    ' The group code reuses the group lookup, so a group found in the source but
                    ' missing in the target is sent as "0".
                    lParaFinIndGroupCode.Value = pf_FinIndGroupCode(clsExtended.IsDBStrNull(ldtTable.Rows(lintCountI)("Fin_IndustryGroupCode")))


                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrProIMGD, lParaFinMGCode, lParaFinIndGroupCode) = 0 Then
                        IndustryMainGroupDetails = False
                        Exit For
                    End If

                Next
            End If
            ldtTable = Nothing

        Catch ex As Exception
            IndustryMainGroupDetails = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Translates a source industry main group code into the target's code by matching on the row's
    ''' IndustryMainGroupCode and Description. It returns "" for an empty input and "0" when nothing
    ''' matches or an error occurs.
    ''' </summary>
    Private Function pf_FinIndMainGroup(ByRef FIndMG As String) As String
        Try
            Dim ldstIMG As DataSet
            Dim lStrProcIMG As String

            Dim i As Integer
            Dim lParaGroupCode As SqlParameter
            Dim lParaIndusCode As SqlParameter
            Dim lParaDescription As SqlParameter


            lStrProcIMG = "Finproc_M_IndustryMainGroup_ImportSelect"

            pf_FinIndMainGroup = "0"

            If FIndMG = "" Then
                pf_FinIndMainGroup = ""
                Exit Function
            End If

            Dim ldtTable As DataTable
            ldtTable = dtIndustryMainGroup
            If ldtTable.Rows.Count > 0 Then
                For i = 0 To ldtTable.Rows.Count - 1
                    ' If the target returns no row for one matching source row, scanning continues
                    ' with later source rows that share the code.
                    If ldtTable.Rows(i)("Fin_IndustryMainGroupCode") = FIndMG Then

                        'Note: Industry Code is not same in source DB so we are using Description To find the code in Visual DB
                        lParaGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
                        lParaIndusCode = New SqlParameter("@IndusCode", SqlDbType.NVarChar, 20)
                        lParaDescription = New SqlParameter("@Desc", SqlDbType.NVarChar, 100)

                        lParaGroupCode.Value = gCompanyCode
                        lParaIndusCode.Value = ldtTable.Rows(i)("IndustryMainGroupCode")
                        lParaDescription.Value = ldtTable.Rows(i)("Description")
                        ldstIMG = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, lStrProcIMG, lParaGroupCode, lParaIndusCode, lParaDescription)
                        ' The first target row is taken when several match the same code and
                        ' description.
                        If ldstIMG.Tables(0).Rows.Count > 0 Then
                            pf_FinIndMainGroup = ldstIMG.Tables(0).Rows(0)("Fin_IndustryMainGroupCode")
                            Exit For
                        End If
                    End If
                Next

            End If
            ldtTable = Nothing

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            pf_FinIndMainGroup = "0"
        End Try

    End Function
#End Region

#Region "'Region"


    ''' <summary>
    ''' Loads the four region tables from the DataSet and inserts each dtRegion row into the target,
    ''' including its Type. It returns False at the first rejected row. RegionDetails and
    ''' pf_RegionCode depend on the tables set here.
    ''' </summary>
    Private Function Region(ByRef lDataset As DataSet) As Boolean
        Try
            Region = True
            Dim lstrProIG As String
            Dim lStrPara As SqlParameter
            Dim lParaGroupCode As SqlParameter
            Dim lParaCountryCode As SqlParameter
            Dim lParaGroupDesc As SqlParameter
            Dim lParaType As SqlParameter
            Dim lParaLoginId As SqlParameter
            Dim lParaRegionCodeR As SqlParameter
            Dim lintCountI As Integer
            Dim ldtTable As DataTable

            lstrProIG = "Finproc_M_RegionInsert"

            ' Tables are found by name. Other names in the DataSet are ignored, and an empty
            ' DataSet leaves the fields unchanged.
            If lDataset.Tables.Count > 0 Then
                dtRegion = lDataset.Tables(lDataset.Tables.IndexOf("M_Region"))
                dtRegionDetail = lDataset.Tables(lDataset.Tables.IndexOf("M_Region_Details"))
                dtRegionMainGroup = lDataset.Tables(lDataset.Tables.IndexOf("M_RegionMainGroup"))
                dtRegionMainGroupDetails = lDataset.Tables(lDataset.Tables.IndexOf("M_RegionMainGroup_Details"))

            End If


            lParaCountryCode = New SqlParameter("@Fin_RegionCode", SqlDbType.Int)
            lParaGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lStrPara = New SqlParameter("@RegionCode", SqlDbType.NVarChar, 20)
            lParaGroupDesc = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            lParaType = New SqlParameter("@Type", SqlDbType.NVarChar, 100)
            lParaLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            lParaRegionCodeR = New SqlParameter("@FinRegionCodeReturn", SqlDbType.Int)

            ldtTable = dtRegion
            If ldtTable.Rows.Count > 0 Then
                For lintCountI = 0 To ldtTable.Rows.Count - 1


                    lParaGroupCode.Value = gCompanyCode
                    lStrPara.Value = ldtTable.Rows(lintCountI)("RegionCode")
                    lParaGroupDesc.Value = ldtTable.Rows(lintCountI)("Description")
                    lParaType.Value = ldtTable.Rows(lintCountI)("Type")
                    lParaLoginId.Value = clsExtended.IsDBNumberNull(ldtTable.Rows(lintCountI)("LoginId"))
                    lParaRegionCodeR.Direction = ParameterDirection.Output

                    ' The row code, description, type and login id are sent with an output
                    ' parameter for the new region code. That output value is not read here.
                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrProIG, lParaGroupCode, lStrPara, lParaGroupDesc, lParaType, lParaLoginId, lParaRegionCodeR) = 0 Then
                        Region = False
                        Exit For
                    End If

                Next

            End If
            ldtTable = Nothing

        Catch ex As Exception
            Region = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' Inserts the region-to-country links from dtRegionDetail and returns False at the first
    ''' rejected row. The region code is translated through the target, so regions must be inserted
    ''' first by Region.
    ''' </summary>
    Private Function RegionDetails() As Boolean
        Try
            RegionDetails = True

            Dim lstrProIGD As String
            Dim lParaRegionCode As SqlParameter
            Dim lParaCountryCode As SqlParameter
            Dim lintCountI As Integer
            Dim ldtTable As DataTable

            lstrProIGD = "Finproc_M_Region_DetailsInsert"

            lParaRegionCode = New SqlParameter("@Fin_RegionCode", SqlDbType.Int)
            lParaCountryCode = New SqlParameter("@Fin_CountryCode", SqlDbType.Int)

            ldtTable = dtRegionDetail

            If ldtTable.Rows.Count > 0 Then
                For lintCountI = 0 To ldtTable.Rows.Count - 1

                    lParaRegionCode.Value = pf_RegionCode(clsExtended.IsDBStrNull(ldtTable.Rows(lintCountI)("Fin_RegionCode")))
                    ' The country code is passed through as the raw source value, without
                    ' translation and without a DBNull check.
                    lParaCountryCode.Value = ldtTable.Rows(lintCountI)("Fin_CountryCode")

                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrProIGD, lParaRegionCode, lParaCountryCode) = 0 Then
                        RegionDetails = False
                        Exit For
                    End If

                Next
            End If
            ldtTable = Nothing

        Catch ex As Exception
            RegionDetails = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Translates a source region code into the target's code. It matches the dtRegion row, then
    ''' queries the target on company, RegionCode, Description and Type. Like the other lookups, it
    ''' returns "" for an empty input and "0" on no match or on error.
    ''' </summary>
    Private Function pf_RegionCode(ByRef FinRegionCode As String) As String
        Try
            pf_RegionCode = "0"
            Dim ldstRC As DataSet
            Dim lStrProcRC As String

            Dim i As Integer
            Dim lParaGroupCode As SqlParameter
            Dim lParaRegionCode As SqlParameter
            Dim lParaDescription As SqlParameter
            Dim lParaType As SqlParameter

            If FinRegionCode = "" Then
                pf_RegionCode = ""
                Exit Function
            End If
            lStrProcRC = "Finproc_M_Region_ImportSelect"
            Dim ldtTable As DataTable
            ldtTable = dtRegion
            If ldtTable.Rows.Count > 0 Then
                For i = 0 To ldtTable.Rows.Count - 1
                    If ldtTable.Rows(i)("Fin_RegionCode") = FinRegionCode Then

                        lParaGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
                        lParaRegionCode = New SqlParameter("@RegionCode", SqlDbType.NVarChar, 20)
                        lParaDescription = New SqlParameter("@Desc", SqlDbType.NVarChar, 100)
                        lParaType = New SqlParameter("@Type", SqlDbType.NVarChar, 100)

                        lParaGroupCode.Value = gCompanyCode
                        lParaRegionCode.Value = ldtTable.Rows(i)("RegionCode")
                        lParaDescription.Value = ldtTable.Rows(i)("Description")
                        lParaType.Value = ldtTable.Rows(i)("Type")
                        ' Type is part of the match, so two target regions with the same code and
                        ' description but different types resolve separately.
                        ldstRC = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, lStrProcRC, lParaGroupCode, lParaRegionCode, lParaDescription, lParaType)
                        If ldstRC.Tables(0).Rows.Count > 0 Then
                            pf_RegionCode = ldstRC.Tables(0).Rows(0)("Fin_RegionCode")
                            Exit For
                        End If
                    End If
                Next

            End If
            ldtTable = Nothing

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' The error is logged first, and then "0" replaces whatever partial result was
            ' assigned.
            pf_RegionCode = "0"
        End Try
    End Function
#End Region

End Class
