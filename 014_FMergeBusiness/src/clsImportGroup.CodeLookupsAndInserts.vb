' Resolves master records from an imported DataSet to their identifiers in the target database:
' chart-of-accounts levels, cash-flow main and sub categories, transaction headers, countries,
' industries and currencies. Each Retrieve function queries the target table by code, description
' and, in most cases, the current gCompanyCode, and returns the Fin_ identifier of the first
' matching row. Six of the eight lookups fall back to an Insert function when nothing matches; the
' Insert functions run a stored procedure and return the new identifier from an output parameter.
' Insert functions for child records first resolve their parent through another Retrieve call, so
' a missing parent is handled before the child is written. Errors are caught locally and passed to
' gclsError.gf_ErrorHandler.
Imports System.Data.SqlClient
Imports Microsoft.Office

Partial Public Class clsImportGroup
    Inherits clsData


#Region "Retrieve"

    ''' <summary>
    ''' Returns the target Fin_COA_LevelThree_Code for a level-three account, inserting it through
    ''' pf_InsertCOALevelThree when no match exists. sImportedFinCOACode is the account identifier
    ''' from the imported data. It is used only by the insert path, which finds the source row in
    ''' the imported M_COA_LevelFour table and reads the parent level-two code and description from
    ''' it.
    ''' </summary>
    Private Function pf_RetrieveCOALevelThree(ByRef lDataset As DataSet, _
                                          ByRef sImportedFinCOACode As String, _
                                          ByRef sFinCOACode As String, _
                                          ByRef sFinCOADesc As String) As String

        Dim strSQLQuery As String
        Dim lDSDetails As DataSet

        Try

            ' Every value has each single quote doubled so it can sit inside a SQL string literal;
            ' for example, a description of O'Neil becomes O''Neil. All three columns must be
            ' equal, so an account whose code already exists under a different description does
            ' not match here and goes to the insert path.
            strSQLQuery = "SELECT Fin_COA_LevelThree_Code " & _
                            "FROM M_COA_LevelThree WITH (NOLOCK) " & _
                            "WHERE Description ='" & Replace(sFinCOADesc, "'", "''") & _
                            "' AND COA_LevelThree_Code ='" & Replace(sFinCOACode, "'", "''") & _
                            "' AND GroupCode= '" & Replace(gCompanyCode, "'", "''") & "'"

            lDSDetails = gf_ExecuteDataset(strSQLQuery)

            ' If several target rows match, the first one returned is used.
            If lDSDetails.Tables(0).Rows.Count > 0 Then
                pf_RetrieveCOALevelThree = lDSDetails.Tables(0).Rows(0).Item("Fin_COA_LevelThree_Code")
            Else

                pf_RetrieveCOALevelThree = pf_InsertCOALevelThree(lDataset, sImportedFinCOACode, sFinCOACode, sFinCOADesc)

            End If

        Catch ex As Exception

            ' The function returns Nothing after an exception, so callers get no identifier in
            ' that case.
            pf_RetrieveCOALevelThree = Nothing
            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

    ''' <summary>
    ''' Same lookup-or-insert pattern as pf_RetrieveCOALevelThree, but against M_COA_LevelFour using
    ''' the COA_Code column. It returns Fin_COA_Code. On no match it passes the same four arguments
    ''' to pf_InsertCOALevelFour.
    ''' </summary>
    Private Function pf_RetrieveCOALevelFour(ByRef lDataset As DataSet, _
                                             ByRef sImportedFinCOACode As String, _
                                             ByRef sFinCOACode As String, _
                                             ByRef sFinCOADesc As String) As String

        Dim strSQLQuery As String
        Dim lDSDetails As DataSet

        Try

            strSQLQuery = "SELECT Fin_COA_Code " & _
                            "FROM M_COA_LevelFour WITH (NOLOCK) " & _
                            "WHERE Description ='" & Replace(sFinCOADesc, "'", "''") & _
                            "' AND COA_Code ='" & Replace(sFinCOACode, "'", "''") & _
                            "' AND GroupCode= '" & Replace(gCompanyCode, "'", "''") & "'"

            lDSDetails = gf_ExecuteDataset(strSQLQuery)

            If lDSDetails.Tables(0).Rows.Count > 0 Then
                pf_RetrieveCOALevelFour = lDSDetails.Tables(0).Rows(0).Item("Fin_COA_Code")
            Else

                pf_RetrieveCOALevelFour = pf_InsertCOALevelFour(lDataset, sImportedFinCOACode, sFinCOACode, sFinCOADesc)

            End If

        Catch ex As Exception

            pf_RetrieveCOALevelFour = Nothing
            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

    ''' <summary>
    ''' Returns the target Fin_MainCategoryCode for a main-category code and description, inserting
    ''' the category when none matches. Unlike the other category lookups it needs no DataSet,
    ''' because the caller already has both values. pf_InsertSubCategory calls it to resolve a
    ''' sub-category's parent.
    ''' </summary>
    Private Function pf_RetrieveMainCategory(ByRef sFinMainCatCode As String, _
                                             ByRef sFinMainCatDesc As String) As String

        Dim strSQLQuery As String
        Dim lDSDetails As DataSet

        Try

            strSQLQuery = "SELECT Fin_MainCategoryCode " & _
                            "FROM M_MainCategory WITH (NOLOCK) " & _
                            "WHERE Description ='" & Replace(sFinMainCatDesc, "'", "''") & _
                            "' AND MainCategoryCode ='" & Replace(sFinMainCatCode, "'", "''") & _
                            "' AND GroupCode= '" & Replace(gCompanyCode, "'", "''") & "'"

            lDSDetails = gf_ExecuteDataset(strSQLQuery)

            If lDSDetails.Tables(0).Rows.Count > 0 Then
                pf_RetrieveMainCategory = lDSDetails.Tables(0).Rows(0).Item("Fin_MainCategoryCode")
            Else

                ' Nothing matched for this group, so the category is created and the identifier
                ' returned by the stored procedure is used.
                pf_RetrieveMainCategory = pf_InsertMainCategory(sFinMainCatCode, sFinMainCatDesc)

            End If

        Catch ex As Exception

            ' No value is assigned on this path, so the function returns Nothing, the String
            ' default.
            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

    ''' <summary>
    ''' Maps an imported Fin_SubCategoryCode to the target identifier in two steps. First it finds
    ''' the row with that identifier in the imported M_CashFlow_SubCategory table. Then it looks up
    ''' the target by that row's code and description. If no imported row matches, the loop ends
    ''' without an assignment and the function returns Nothing.
    ''' </summary>
    Private Function pf_RetrieveSubCategory(ByRef lDataset As DataSet, _
                                            ByRef sFinSubCatCode As String) As String
        Dim lDatatable As DataTable
        Dim lDSDetails As DataSet
        Dim strSQLQuery As String
        Dim i As Integer

        Try
            ' IndexOf returns -1 when the DataSet has no table of this name. Indexing with -1 then
            ' raises an exception, which reaches the handler below.
            lDatatable = lDataset.Tables(lDataset.Tables.IndexOf("M_CashFlow_SubCategory"))

            With lDatatable
                For i = 0 To .Rows.Count - 1
                    ' The imported rows are scanned in order, and the first row whose
                    ' Fin_SubCategoryCode equals the argument is used.
                    If sFinSubCatCode = .Rows(i).Item("Fin_SubCategoryCode") Then
                        strSQLQuery = "SELECT Fin_SubCategoryCode " & _
                                      "FROM M_SubCategory WITH (NOLOCK) " & _
                                      "WHERE Description ='" & Replace(.Rows(i).Item("Description").ToString, "'", "''") & _
                                      "' AND SubCategoryCode ='" & Replace(.Rows(i).Item("SubCategoryCode").ToString, "'", "''") & _
                                      "' AND GroupCode= '" & Replace(gCompanyCode, "'", "''") & "'"

                        lDSDetails = gf_ExecuteDataset(strSQLQuery)

                        If lDSDetails.Tables(0).Rows.Count > 0 Then
                            pf_RetrieveSubCategory = lDSDetails.Tables(0).Rows(0).Item("Fin_SubCategoryCode")
                        Else
                            ' The row's MainCategoryCode and MainCategoryDesc are passed along so
                            ' pf_InsertSubCategory can resolve or create the parent main category
                            ' before it inserts the sub-category.
                            pf_RetrieveSubCategory = pf_InsertSubCategory(lDataset, .Rows(i).Item("SubCategoryCode"), .Rows(i).Item("Description"), _
                                                                          .Rows(i).Item("MainCategoryCode"), .Rows(i).Item("MainCategoryDesc"))
                        End If

                        ' Stops at the first match, so any later imported rows with the same
                        ' identifier are ignored.
                        Exit For
                    End If
                Next

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function

    ''' <summary>
    ''' Maps an imported Fin_TransactionHeaderCode to the target identifier, in the same way as
    ''' pf_RetrieveSubCategory. The imported table and the target table share the name
    ''' M_CashFlow_TransactionHeader. The first is read from the in-memory DataSet and the second by
    ''' the SQL query.
    ''' </summary>
    Private Function pf_RetrieveTransactionHeader(ByRef lDataset As DataSet, _
                                               ByRef sFinTrxHeaderCode As String) As String
        Dim lDatatable As DataTable
        Dim lDSDetails As DataSet
        Dim strSQLQuery As String
        Dim i As Integer

        Try
            lDatatable = lDataset.Tables(lDataset.Tables.IndexOf("M_CashFlow_TransactionHeader"))

            With lDatatable
                For i = 0 To .Rows.Count - 1
                    If sFinTrxHeaderCode = .Rows(i).Item("Fin_TransactionHeaderCode") Then
                        strSQLQuery = "SELECT Fin_TransactionHeaderCode " & _
                                      "FROM M_CashFlow_TransactionHeader WITH (NOLOCK) " & _
                                      "WHERE Description ='" & Replace(.Rows(i).Item("Description").ToString, "'", "''") & _
                                      "' AND TransactionHeaderCode ='" & Replace(.Rows(i).Item("TransactionHeaderCode").ToString, "'", "''") & _
                                      "' AND GroupCode= '" & Replace(gCompanyCode, "'", "''") & "'"

                        lDSDetails = gf_ExecuteDataset(strSQLQuery)

                        If lDSDetails.Tables(0).Rows.Count > 0 Then
                            pf_RetrieveTransactionHeader = lDSDetails.Tables(0).Rows(0).Item("Fin_TransactionHeaderCode")
                        Else
                            ' HeaderCode and Header_Desc from the imported row are handed to the
                            ' insert along with the header's own code and description.
                            pf_RetrieveTransactionHeader = pf_InsertTransactionHeader(lDataset, .Rows(i).Item("TransactionHeaderCode"), .Rows(i).Item("Description"), _
                                                                                       .Rows(i).Item("HeaderCode"), .Rows(i).Item("Header_Desc"))
                        End If

                        Exit For
                    End If
                Next

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function

    ''' <summary>
    ''' Looks up a country by trimmed code and description without a GroupCode condition, so a match
    ''' from any group is accepted. When no row matches, no value is assigned and the function
    ''' returns Nothing; no insert is attempted.
    ''' </summary>
    Private Function pf_RetrieveCountry(ByRef sCountryCode As String, _
                                        ByRef sCountryDesc As String) As String

        Dim strSQLQuery As String
        Dim lDSDetails As DataSet

        Try

            ' Trimming happens before escaping, so leading or trailing spaces in the imported
            ' values do not prevent a match. For example, " GB " is compared as GB.
            strSQLQuery = "SELECT Fin_CountryCode " & _
                            "FROM M_Country WITH (NOLOCK) " & _
                            "WHERE Description ='" & Replace(sCountryDesc.Trim, "'", "''") & _
                            "' AND CountryCode ='" & Replace(sCountryCode.Trim, "'", "''") & "'"


            lDSDetails = gf_ExecuteDataset(strSQLQuery)

            If lDSDetails.Tables(0).Rows.Count > 0 Then
                pf_RetrieveCountry = lDSDetails.Tables(0).Rows(0).Item("Fin_CountryCode")
            End If

        Catch ex As Exception

            pf_RetrieveCountry = Nothing
            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

    ''' <summary>
    ''' Returns the target Fin_IndustriesCode, matching trimmed code and description within the
    ''' current group. When nothing matches, pf_InsertIndustries receives the original, untrimmed
    ''' arguments rather than the trimmed values used in the query.
    ''' </summary>
    Private Function pf_RetrieveIndustries(ByRef sIndustryCode As String, _
                                           ByRef sIndustryDesc As String) As String

        Dim strSQLQuery As String
        Dim lDSDetails As DataSet

        Try
            lDSDetails = New DataSet

            strSQLQuery = "SELECT Fin_IndustriesCode " & _
                        "FROM M_Industries WITH (NOLOCK) " & _
                        "WHERE IndustriesCode = '" & Replace(sIndustryCode.Trim, "'", "''") & _
                        "' AND Description ='" & Replace(sIndustryDesc.Trim, "'", "''") & _
                        "'AND GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'" & _
                        " AND GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'"

            lDSDetails = gf_ExecuteDataset(strSQLQuery)

            If lDSDetails.Tables(0).Rows.Count > 0 Then
                pf_RetrieveIndustries = lDSDetails.Tables(0).Rows(0).Item("Fin_IndustriesCode")
            Else
                pf_RetrieveIndustries = pf_InsertIndustries(sIndustryCode, sIndustryDesc)
            End If

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

    ''' <summary>
    ''' Translates an imported Fin_CurrencyCode to the target one. It looks up the imported
    ''' M_Currency row for that identifier, then queries the target by that row's CurrencyCode and
    ''' Description within the current group. It returns 0 when the target has no such currency and
    ''' never inserts one. An exception also leaves the Integer default, 0.
    ''' </summary>
    Private Function pf_Currency(ByRef lDataset As DataSet, _
                                 ByRef FinCurrencyCode As Integer) As Integer


        Dim lDSDetails As DataSet
        Dim strSQLQuery As String
        Dim lDRow() As DataRow
        Dim lDTable As DataTable

        Try
            lDTable = New DataTable

            ' With an empty DataSet, lDTable stays a new table with no columns. Select then yields
            ' no row, and reading lDRow(0) raises an exception that the handler receives.
            If lDataset.Tables.Count > 0 Then
                lDTable = lDataset.Tables(lDataset.Tables.IndexOf("M_Currency"))
            End If

            ' The filter is built from the integer, for example "Fin_CurrencyCode = 7" for an
            ' argument of 7, so no quoting is needed. Only lDRow(0) is used below, even if several
            ' imported rows share the identifier.
            lDRow = lDTable.Select("Fin_CurrencyCode = " & FinCurrencyCode)

            strSQLQuery = "SELECT Fin_CurrencyCode FROM M_Currency WITH (NOLOCK) WHERE " & _
                              "GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND CurrencyCode = '" & Replace(lDRow(0).Item("CurrencyCode").ToString, "'", "''") & "' AND " & _
                              "Description = '" & Replace(lDRow(0).Item("Description").ToString, "'", "''") & "'"

            lDSDetails = gf_ExecuteDataset(strSQLQuery)
            If lDSDetails.Tables(0).Rows.Count > 0 Then
                pf_Currency = lDSDetails.Tables(0).Rows(0).Item("Fin_CurrencyCode")
            Else
                pf_Currency = 0
            End If

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

#End Region

#Region "Insert"

    Private Function pf_InsertMainCategory(ByRef sMainCatCode As String, _
                                           ByRef sMainCatDesc As String) As String

        Dim lParamFin_MainCategoryCode As SqlParameter
        Dim lParamCompanyCode As SqlParameter
        Dim lParamMainCatCode As SqlParameter
        Dim lParamDescription As SqlParameter
        Dim lParamLoginId As SqlParameter
        Dim lParamReturnFin_MainCategoryCode As SqlParameter

        Try

            lParamFin_MainCategoryCode = New SqlParameter("@Fin_MainCategoryCode", SqlDbType.Int)
            lParamCompanyCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lParamMainCatCode = New SqlParameter("@MainCategoryCode", SqlDbType.NVarChar, 20)
            lParamDescription = New SqlParameter("@Description", SqlDbType.NVarChar)
            lParamLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            lParamReturnFin_MainCategoryCode = New SqlParameter("@Fin_MainCategoryCodeReturn", SqlDbType.Int)
            ' Output direction lets the value set by the procedure be read from this parameter
            ' after the call.
            lParamReturnFin_MainCategoryCode.Direction = ParameterDirection.Output
            lParamReturnFin_MainCategoryCode.Value = ""

            ' The identifier input is sent as 0, and the result is taken from the output
            ' parameter, not from this one.
            lParamFin_MainCategoryCode.Value = 0
            lParamCompanyCode.Value = gCompanyCode
            lParamMainCatCode.Value = sMainCatCode
            lParamDescription.Value = sMainCatDesc
            lParamLoginId.Value = gLoginId

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_M_CashFlow_MainCategoryInsert", lParamFin_MainCategoryCode, _
                                                                                                                 lParamCompanyCode, _
                                                                                                                 lParamMainCatCode, _
                                                                                                                 lParamDescription, _
                                                                                           lParamLoginId, _
                                                                                           lParamReturnFin_MainCategoryCode)

            ' The comparison with = Nothing is true both for an unset value and for 0, because
            ' Nothing compares as the default value. Either case yields 0.
            If Not lParamReturnFin_MainCategoryCode.Value = Nothing Then
                pf_InsertMainCategory = lParamReturnFin_MainCategoryCode.Value
            Else
                pf_InsertMainCategory = 0
            End If

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function

    ''' <summary>
    ''' Inserts a sub-category only if the imported M_CashFlow_SubCategory table has a row with the
    ''' same code and description. When no row matches, the procedure never runs, the output value
    ''' stays unset, and the function returns 0. The chain from pf_RetrieveSubCategory runs through
    ''' here to pf_RetrieveMainCategory and, when needed, pf_InsertMainCategory, so the parent
    ''' exists before the child is written.
    ''' </summary>
    Private Function pf_InsertSubCategory(ByRef lDataset As DataSet, _
                                          ByRef sSubCatCode As String, _
                                          ByRef sSubCatDesc As String, _
                                          ByRef sMainCatCode As String, _
                                          ByRef sMainCatDesc As String) As String

        Dim lParamFin_SubCategoryCode As SqlParameter
        Dim lParamCompanyCode As SqlParameter
        Dim lParamSubCatCode As SqlParameter
        Dim lParamDescription As SqlParameter
        Dim lParamFinMainCategoryCode As SqlParameter
        Dim lParamLoginId As SqlParameter
        Dim lParamReturnFin_SubCategoryCode As SqlParameter
        Dim lDatatable As DataTable
        Dim i As Integer

        Try
            lDatatable = New DataTable
            lParamFin_SubCategoryCode = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            lParamCompanyCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lParamSubCatCode = New SqlParameter("@SubCategoryCode", SqlDbType.NVarChar, 20)
            lParamDescription = New SqlParameter("@Description", SqlDbType.NVarChar)
            lParamFinMainCategoryCode = New SqlParameter("@Fin_MainCategoryCode", SqlDbType.Int)
            lParamLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            lParamReturnFin_SubCategoryCode = New SqlParameter("@Fin_SubCategoryCodeReturn", SqlDbType.Int)

            lDatatable = lDataset.Tables(lDataset.Tables.IndexOf("M_CashFlow_SubCategory"))

            With lDatatable
                For i = 0 To .Rows.Count - 1
                    ' Both code and description must equal the imported row's values. And
                    ' evaluates both comparisons before combining them.
                    If sSubCatCode = .Rows(i).Item("SubCategoryCode") And sSubCatDesc = .Rows(i).Item("Description") Then
                        lParamReturnFin_SubCategoryCode.Direction = ParameterDirection.Output
                        lParamReturnFin_SubCategoryCode.Value = ""

                        lParamFin_SubCategoryCode.Value = 0
                        lParamCompanyCode.Value = gCompanyCode
                        lParamSubCatCode.Value = sSubCatCode
                        lParamDescription.Value = sSubCatDesc
                        ' The parent is resolved before the procedure call, and it is created
                        ' first if it is missing. The sub-category therefore receives the target
                        ' main-category identifier, not the imported one.
                        lParamFinMainCategoryCode.Value = pf_RetrieveMainCategory(sMainCatCode, sMainCatDesc)
                        lParamLoginId.Value = gLoginId

                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_M_CashFlow_SubCategoryInsert", lParamFin_SubCategoryCode, _
                                                                                                                             lParamCompanyCode, _
                                                                                                                             lParamSubCatCode, _
                                                                                                                             lParamDescription, _
                                                                                                                             lParamFinMainCategoryCode, _
                                                                                                                             lParamLoginId, _
                                                                                                                             lParamReturnFin_SubCategoryCode)
                        Exit For
                    End If
                Next

            End With

            ' The result is 0 when no imported row matched or the procedure left the output empty
            ' or 0.
            If Not lParamReturnFin_SubCategoryCode.Value = Nothing Then
                pf_InsertSubCategory = lParamReturnFin_SubCategoryCode.Value
            Else
                pf_InsertSubCategory = 0
            End If

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function

    ''' <summary>
    ''' Creates a level-two account. It locates the imported M_COA_LevelFour row whose Fin_COA_Code
    ''' equals sImportedFinCOACode, because that row also carries the level-one code and
    ''' description. It resolves the level-one parent through pf_RetrieveCOALevelOne before calling
    ''' Finproc_M_COA_LevelTwoInsert. It returns 0 when no imported row matches. sImportedFinCOACode
    ''' is passed ByVal here, unlike in the Retrieve functions.
    ''' </summary>
    Private Function pf_InsertCOALevelTwo(ByRef lDataset As DataSet, _
                                          ByVal sImportedFinCOACode As String, _
                                          ByRef sCOACode As String, _
                                          ByRef sCOADesc As String) As String

        Dim lParamFin_COA_LevelTwo_Code As SqlParameter
        Dim lParamCOA_LevelTwo_Code As SqlParameter
        Dim lParamDescription As SqlParameter
        Dim lParamCOA_LevelOne_Code As SqlParameter
        Dim lParamGroupCode As SqlParameter
        Dim lParamLoginId As SqlParameter
        Dim lParamCOA_LevelTwo_CodeReturn As SqlParameter
        Dim lDataTable As DataTable
        Dim i As Integer

        Try
            lDataTable = New DataTable
            lParamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lParamFin_COA_LevelTwo_Code = New SqlParameter("@Fin_COA_LevelTwo_Code", SqlDbType.Int)
            lParamCOA_LevelTwo_Code = New SqlParameter("@COA_LevelTwo_Code", SqlDbType.NVarChar, 20)
            lParamDescription = New SqlParameter("@Description", SqlDbType.NVarChar)
            lParamCOA_LevelOne_Code = New SqlParameter("@Fin_COA_LevelOne_Code", SqlDbType.NVarChar)
            lParamLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            lParamCOA_LevelTwo_CodeReturn = New SqlParameter("@Fin_COA_LevelTwo_CodeReturn", SqlDbType.Int)

            lDataTable = lDataset.Tables(lDataset.Tables.IndexOf("M_COA_LevelFour"))

            With lDataTable
                For i = 0 To .Rows.Count - 1
                    If sImportedFinCOACode = .Rows(i).Item("Fin_COA_Code") Then
                        lParamCOA_LevelTwo_CodeReturn.Direction = ParameterDirection.Output
                        lParamCOA_LevelTwo_CodeReturn.Value = ""

                        lParamFin_COA_LevelTwo_Code.Value = 0
                        lParamGroupCode.Value = gCompanyCode
                        lParamDescription.Value = sCOADesc

                        ' The ancestor columns COA_LevelOne_Code and LevelOne_Desc come from the
                        ' same level-four row. One imported row is therefore enough to rebuild the
                        ' parent chain without reading another table.
                        lParamCOA_LevelOne_Code.Value = pf_RetrieveCOALevelOne(.Rows(i).Item("COA_LevelOne_Code"), .Rows(i).Item("LevelOne_Desc"))
                        lParamCOA_LevelTwo_Code.Value = sCOACode
                        lParamLoginId.Value = gLoginId

                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_M_COA_LevelTwoInsert", lParamFin_COA_LevelTwo_Code, _
                                                                                                                     lParamGroupCode, _
                                                                                                                     lParamCOA_LevelTwo_Code, _
                                                                                                                     lParamDescription, _
                                                                                                                     lParamCOA_LevelOne_Code, _
                                                                                                                     lParamLoginId, _
                                                                                                                     lParamCOA_LevelTwo_CodeReturn)
                        Exit For
                    End If
                Next

            End With

            If Not lParamCOA_LevelTwo_CodeReturn.Value = Nothing Then
                pf_InsertCOALevelTwo = lParamCOA_LevelTwo_CodeReturn.Value
            Else
                pf_InsertCOALevelTwo = 0
            End If

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function

    ''' <summary>
    ''' Creates a level-three account. It uses the same lookup of the imported level-four row by
    ''' sImportedFinCOACode. Its parent is level two, resolved through pf_RetrieveCOALevelTwo with
    ''' that row's COA_LevelTwo_Code and Level2_Desc. It returns 0 when no imported row matches or
    ''' the output is empty.
    ''' </summary>
    Private Function pf_InsertCOALevelThree(ByRef lDataset As DataSet, _
                                           ByVal sImportedFinCOACode As String, _
                                           ByRef sCOACode As String, _
                                           ByRef sCOADesc As String) As String

        Dim lParamFin_COA_LevelThree_Code As SqlParameter
        Dim lParamCOA_LevelThree_Code As SqlParameter
        Dim lParamDescription As SqlParameter
        Dim lParamCOA_LevelTwo_Code As SqlParameter
        Dim lParamGroupCode As SqlParameter
        Dim lParamLoginId As SqlParameter
        Dim lParamCOA_LevelThree_CodeReturn As SqlParameter
        Dim lDataTable As DataTable
        Dim i As Integer

        Try
            lDataTable = New DataTable
            lParamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lParamFin_COA_LevelThree_Code = New SqlParameter("@Fin_COA_LevelThree_Code", SqlDbType.Int)
            lParamCOA_LevelThree_Code = New SqlParameter("@COA_LevelThree_Code", SqlDbType.NVarChar, 20)
            lParamDescription = New SqlParameter("@Description", SqlDbType.NVarChar)
            lParamCOA_LevelTwo_Code = New SqlParameter("@Fin_COA_LevelTwo_Code", SqlDbType.NVarChar)
            lParamLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            lParamCOA_LevelThree_CodeReturn = New SqlParameter("@Fin_COA_LevelThree_CodeReturn", SqlDbType.Int)

            lDataTable = lDataset.Tables(lDataset.Tables.IndexOf("M_COA_LevelFour"))

            With lDataTable
                For i = 0 To .Rows.Count - 1
                    If sImportedFinCOACode = .Rows(i).Item("Fin_COA_Code") Then
                        lParamCOA_LevelThree_CodeReturn.Direction = ParameterDirection.Output
                        lParamCOA_LevelThree_CodeReturn.Value = ""

                        lParamFin_COA_LevelThree_Code.Value = 0
                        lParamGroupCode.Value = gCompanyCode
                        lParamDescription.Value = sCOADesc

                        ' sImportedFinCOACode is passed on unchanged, so the level-two step can
                        ' find the same imported row and read the level-one values from it in
                        ' turn.
                        lParamCOA_LevelTwo_Code.Value = pf_RetrieveCOALevelTwo(lDataset, sImportedFinCOACode, .Rows(i).Item("COA_LevelTwo_Code"), .Rows(i).Item("Level2_Desc"))
                        lParamCOA_LevelThree_Code.Value = sCOACode
                        lParamLoginId.Value = gLoginId

                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_M_COA_LevelThreeInsert", lParamFin_COA_LevelThree_Code, _
                                                                                                                     lParamGroupCode, _
                                                                                                                     lParamCOA_LevelThree_Code, _
                                                                                                                     lParamDescription, _
                                                                                                                     lParamCOA_LevelTwo_Code, _
                                                                                                                     lParamLoginId, _
                                                                                                                     lParamCOA_LevelThree_CodeReturn)
                        Exit For
                    End If
                Next

            End With

            ' Same result rule as the other inserts: an unset or 0 output value gives 0, otherwise
            ' the new identifier is returned.
            If Not lParamCOA_LevelThree_CodeReturn.Value = Nothing Then
                pf_InsertCOALevelThree = lParamCOA_LevelThree_CodeReturn.Value
            Else
                pf_InsertCOALevelThree = 0
            End If

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function

#End Region

End Class
