' Copies year, period, currency, currency-rate and cash-flow category master data from an imported
' DataSet into the database for the current company, gCompanyCode, one stored-procedure call per
' row. Year, Currency and MainCat take the DataSet and store its tables in the shared fields
' dtYear, dtPeriod, dtCurrency, dtCurrencyDetail, dtMainCat and dtSubCat. Period, CurrencyDetail,
' SubCat and the pf_ lookups then read those fields, so each parent method must run before its
' child. Year records each new year code in the added column Fin_New_Year_Code, which Period
' reads; Period records Fin_New_Period_Code, which CurrencyDetail reads through pf_Period.
' Currency and main-category codes are matched again by querying the database with code and
' description. Each method returns False at the first insert that reports zero, or after passing
' an exception to gclsError.
Imports FMergeReport.clsReportAll
Imports FMergeControl
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Imports ICSharpCode.SharpZipLib.Zip

Partial Public Class clsImport
    Inherits clsData

#Region "private function"
#Region "Year"
    ''' <summary>
    ''' Fills dtYear and dtPeriod from the dataset, inserts every year row and keeps each returned
    ''' code so that Period can later translate the import's year codes. When the dataset has no
    ''' tables, both fields keep whatever they held before.
    ''' </summary>
    Private Function Year(ByVal ldataset As DataSet) As Boolean
        Try
            ' Assigning to the function name sets the default result; the failure branches and the
            ' Catch block overwrite it with False.
            Year = True
            Dim SpName As String
            Dim Fin_Year_Code, EndDate, YearLock, LoginId As SqlClient.SqlParameter
            Dim GroupCode, FiscalYear, StartDate, FinYearcodeReturn As SqlClient.SqlParameter
            Dim dt As DataTable

            SpName = "Finproc_M_YearInsert"

            If ldataset.Tables.Count > 0 Then
                ' These shared fields outlive this call; Period, pf_YearPeriod and pf_Period read
                ' them later.
                dtYear = ldataset.Tables(ldataset.Tables.IndexOf("M_Year"))
                dtPeriod = ldataset.Tables(ldataset.Tables.IndexOf("M_Period"))
            End If

            Fin_Year_Code = New SqlClient.SqlParameter("@Fin_Year_Code", SqlDbType.Int)
            GroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            FiscalYear = New SqlClient.SqlParameter("@FiscalYear", SqlDbType.NVarChar, 20)
            StartDate = New SqlClient.SqlParameter("@StartDate", SqlDbType.DateTime)
            EndDate = New SqlClient.SqlParameter("@EndDate", SqlDbType.DateTime)
            YearLock = New SqlClient.SqlParameter("@YearLock", SqlDbType.Bit)
            LoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            FinYearcodeReturn = New SqlClient.SqlParameter("@FinYearCodeReturn", SqlDbType.Int)

            dt = dtYear
            ' The column is added to the shared table, not to a copy. Calling Year a second time
            ' with the same table would throw on the duplicate column name and return False
            ' through the Catch block.
            dt.Columns.Add("Fin_New_Year_Code", GetType(System.String))
            If dt.Rows.Count > 0 Then
                For i As Integer = 0 To dt.Rows.Count - 1

                    ' The same parameter objects are reused for every row; only their values
                    ' change between calls.
                    GroupCode.Value = gCompanyCode
                    FiscalYear.Value = dt.Rows(i)("FiscalYear")
                    StartDate.Value = dt.Rows(i)("StartDate")
                    EndDate.Value = dt.Rows(i)("EndDate")
                    YearLock.Value = dt.Rows(i)("YearLock")
                    LoginId.Value = IsDBNumberNull(dt.Rows(i)("LoginId"))
                    ' Marks the parameter as output so the new year code can be read after the
                    ' procedure returns.
                    FinYearcodeReturn.Direction = ParameterDirection.Output
                    ' A zero result counts as failure and stops the loop. This method does nothing
                    ' to undo rows inserted earlier in the loop.
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, SpName, Fin_Year_Code, GroupCode, FiscalYear, StartDate, EndDate, YearLock, LoginId, FinYearcodeReturn) = 0 Then
                        Year = False
                        Exit Function
                    End If
                    ' Maps old code to new code, for example an imported Fin_Year_Code of 5 whose
                    ' insert returns 12 gets "12" here, and pf_YearPeriod("5") then returns "12".
                    dt.Rows(i)("Fin_New_Year_Code") = FinYearcodeReturn.Value
                Next
            End If
            ' Clears only the local reference; dtYear still holds the table with the new column.
            dt = Nothing

            Return Year
        Catch ex As Exception
            Year = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function
#End Region
#Region "Period"
    ''' <summary>
    ''' Inserts each imported period under its translated year code, then reads back the database's
    ''' period code, so Year must have run first to fill dtPeriod and Fin_New_Year_Code.
    ''' </summary>
    Private Function Period() As Boolean
        Try
            Period = True
            Dim SpName As String
            Dim Fin_Period_Code, Fin_Quater_Code, GroupCode, Fin_Year_Code, FiscalPeriod, StartDate, EndDate As SqlClient.SqlParameter
            Dim dsPeriod As DataSet
            Dim strSQL As String
            Dim dv As DataView
            Dim dt As DataTable

            SpName = "Finproc_M_PeriodInsert"

            Fin_Period_Code = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Fin_Quater_Code = New SqlClient.SqlParameter("@Fin_Quater_Code", SqlDbType.Int)
            GroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Fin_Year_Code = New SqlClient.SqlParameter("@Fin_Year_Code", SqlDbType.Int)
            FiscalPeriod = New SqlClient.SqlParameter("@FiscalPeriod", SqlDbType.NVarChar, 20)
            StartDate = New SqlClient.SqlParameter("@StartDate", SqlDbType.DateTime)
            EndDate = New SqlClient.SqlParameter("@EndDate", SqlDbType.DateTime)


            With dtPeriod
                If .Rows.Count > 0 Then
                    dv = New DataView(dtPeriod)
                    ' Periods are inserted in StartDate order. ToTable replaces the shared field
                    ' with a sorted copy, so the column added below, and later lookups by
                    ' pf_Period, work on that copy.
                    dv.Sort = "StartDate"
                    dtPeriod = dv.ToTable("")
                End If
            End With

            dt = dtPeriod
            dt.Columns.Add("Fin_New_Period_Code", GetType(System.String))

            If dt.Rows.Count > 0 Then
                For i As Integer = 0 To dt.Rows.Count - 1

                    Fin_Quater_Code.Value = dt.Rows(i)("Fin_Quater_Code")
                    ' Converts the old year code to the new one. An empty, unmatched or
                    ' untranslated code becomes "0".
                    Fin_Year_Code.Value = pf_YearPeriod(CStr(IsDBStrNull(dt.Rows(i)("Fin_Year_Code"))))
                    GroupCode.Value = gCompanyCode
                    FiscalPeriod.Value = dt.Rows(i)("FiscalPeriod")
                    StartDate.Value = dt.Rows(i)("StartDate")
                    EndDate.Value = dt.Rows(i)("EndDate")
                    ' The insert returns no code, so the new period code is fetched by the query
                    ' below.
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, SpName, Fin_Quater_Code, Fin_Year_Code, GroupCode, FiscalPeriod, StartDate, EndDate) = 0 Then
                        Period = False
                        Exit Function
                    End If

                    dsPeriod = New DataSet

                    ' Finds the inserted period by company, new year code, quarter code and fiscal
                    ' period; single quotes in the two row values are doubled so they stay inside
                    ' the string literals.
                    strSQL = "SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) " & _
                             "WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                             "      Fin_Year_Code = '" & Fin_Year_Code.Value & "' AND " & _
                             "      Fin_Quater_Code = '" & Replace(dt.Rows(i)("Fin_Quater_Code").ToString(), "'", "''") & "' AND " & _
                             "      FiscalPeriod = '" & Replace(dt.Rows(i)("FiscalPeriod").ToString(), "'", "''") & "'"

                    dsPeriod = gf_ExecuteDataset(strSQL)
                    If dsPeriod.Tables.Count > 0 Then
                        If dsPeriod.Tables(0).Rows.Count > 0 Then
                            ' Only the first matching row is used. When nothing matches,
                            ' Fin_New_Period_Code stays DBNull and pf_Period later returns "0" for
                            ' that period.
                            dt.Rows(i)("Fin_New_Period_Code") = dsPeriod.Tables(0).Rows(0)("Fin_Period_Code")
                        End If
                    End If
                Next
            End If
            dt = Nothing

            Return Period
        Catch ex As Exception
            Period = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function
#End Region
#Region "Year & Period"
    ''' <summary>
    ''' Translates an imported Fin_Year_Code into the code Year stored in Fin_New_Year_Code. It
    ''' returns "0" for empty input, an empty dtYear, no matching row, or a missing or zero new
    ''' code. Numeric 0 assignments convert to the string "0".
    ''' </summary>
    Private Function pf_YearPeriod(ByRef FinYearCode As String) As String
        Try
            Dim drM_Year() As DataRow
            Dim dtM_Year As DataTable

            pf_YearPeriod = "0"
            If FinYearCode = "" Then
                pf_YearPeriod = "0"
                Exit Function
            End If

            dtM_Year = dtYear

            If dtM_Year.Rows.Count > 0 Then

                ' The code is placed into a DataTable.Select filter between single quotes and is
                ' matched against the old code column.
                drM_Year = dtM_Year.Select("Fin_Year_Code = '" & FinYearCode & "'")

                If drM_Year.Length > 0 Then
                    If IsDBNumberNothing(drM_Year(0)("Fin_New_Year_Code")) = 0 Then
                        pf_YearPeriod = 0
                    Else
                        pf_YearPeriod = drM_Year(0)("Fin_New_Year_Code")
                    End If
                Else
                    pf_YearPeriod = 0
                End If
            End If
            dtM_Year = Nothing
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return "0"
        End Try

    End Function

#End Region
#Region "Currency"

    ''' <summary>
    ''' Fills dtCurrency and dtCurrencyDetail and inserts one currency per row. No new code is
    ''' returned, so pf_Currency later finds each currency again by code and description.
    ''' </summary>
    Private Function Currency(ByVal ldataset As DataSet) As Boolean
        Try
            Currency = True
            Dim SpName As String
            Dim GroupCode, CurrencyCode, Description, CurrencySymbol, Rate As SqlClient.SqlParameter
            Dim dt As DataTable

            SpName = "Finproc_M_CurrencyInsert"

            If ldataset.Tables.Count > 0 Then
                dtCurrency = ldataset.Tables(ldataset.Tables.IndexOf("M_Currency"))
                dtCurrencyDetail = ldataset.Tables(ldataset.Tables.IndexOf("M_CurrencyDetail"))
            End If


            GroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            CurrencyCode = New SqlClient.SqlParameter("@CurrencyCode", SqlDbType.NVarChar, 20)
            Description = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            CurrencySymbol = New SqlClient.SqlParameter("@CurrencySymbol", SqlDbType.NVarChar, 20)
            Rate = New SqlClient.SqlParameter("@Rate", SqlDbType.Decimal)

            dt = dtCurrency
            If dt.Rows.Count > 0 Then
                For i As Integer = 0 To dt.Rows.Count - 1

                    GroupCode.Value = gCompanyCode
                    ' Row values pass through IsDBStrNull and IsDBNumberNull before they are bound
                    ' to the parameters.
                    CurrencyCode.Value = IsDBStrNull(dt.Rows(i)("CurrencyCode"))
                    Description.Value = IsDBStrNull(dt.Rows(i)("Description"))
                    CurrencySymbol.Value = IsDBStrNull(dt.Rows(i)("CurrencySymbol"))
                    Rate.Value = IsDBNumberNull(dt.Rows(i)("Rate"))

                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, SpName, GroupCode, CurrencyCode, Description, CurrencySymbol, Rate) = 0 Then
                        Currency = False
                        Exit Function
                    End If

                Next
            End If
            dt = Nothing

            Return Currency
        Catch ex As Exception
            Currency = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#End Region
#Region "CurrencyDetail"
    ''' <summary>
    ''' Inserts or updates the rate of each currency and period pair. It needs dtCurrencyDetail and
    ''' dtCurrency from Currency, plus dtPeriod with Fin_New_Period_Code filled by Period, so it
    ''' must run after both.
    ''' </summary>
    Private Function CurrencyDetail() As Boolean
        Try
            CurrencyDetail = True
            Dim SpName As String
            Dim Fin_CurrencyCode, Fin_Period_Code, Average_Rate, Closing_Rate, Temp As SqlClient.SqlParameter
            Dim dt As DataTable

            SpName = "Finproc_M_CurrencyDetailInsert_Update"

            Fin_CurrencyCode = New SqlClient.SqlParameter("@Fin_CurrencyCode", SqlDbType.Int)
            Fin_Period_Code = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Average_Rate = New SqlClient.SqlParameter("@Average_Rate", SqlDbType.Decimal)
            Closing_Rate = New SqlClient.SqlParameter("@Closing_Rate", SqlDbType.Decimal)
            Temp = New SqlClient.SqlParameter("@Temp", SqlDbType.Int)

            dt = dtCurrencyDetail
            If dt.Rows.Count > 0 Then
                For i As Integer = 0 To dt.Rows.Count - 1

                    ' Both old codes are translated to database codes. An untranslated code is
                    ' sent as "0".
                    Fin_CurrencyCode.Value = pf_Currency(IsDBNumberNothing(dt.Rows(i)("Fin_CurrencyCode")))
                    Fin_Period_Code.Value = pf_Period(IsDBNumberNothing(dt.Rows(i)("Fin_Period_Code")))
                    Average_Rate.Value = dt.Rows(i)("Average_Rate")
                    Closing_Rate.Value = dt.Rows(i)("Closing_Rate")
                    ' Temp is always sent as 0.
                    Temp.Value = 0

                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, SpName, Fin_CurrencyCode, Fin_Period_Code, Average_Rate, Closing_Rate, Temp) = 0 Then
                        CurrencyDetail = False
                        Exit Function
                    End If
                Next
            End If
            dt = Nothing

            Return CurrencyDetail
        Catch ex As Exception
            CurrencyDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function
#End Region
#Region "pf_Currency"
    ''' <summary>
    ''' Finds the imported currency row with the given old Fin_CurrencyCode, then asks
    ''' Finproc_M_Currency_ImportSelect for the database code matching that row's company,
    ''' CurrencyCode and Description. It returns the first result's Fin_CurrencyCode, or "0" when
    ''' the input is Nothing, dtCurrency is empty, no row matches, or the procedure returns no rows
    ''' or tables.
    ''' </summary>
    Private Function pf_Currency(ByRef sFinCurrencyCode As String) As String
        Try
            Dim dr() As DataRow
            Dim dsCurrency As DataSet
            Dim dtResult As DataTable
            Dim spname As String
            Dim p1, p2, p3 As SqlClient.SqlParameter
            pf_Currency = "0"

            spname = "Finproc_M_Currency_ImportSelect"

            If Not sFinCurrencyCode Is Nothing Then
                If dtCurrency.Rows.Count > 0 Then
                    ' Only the first matching imported row, dr(0), supplies the lookup values.
                    dr = dtCurrency.Select("Fin_CurrencyCode = '" & sFinCurrencyCode & "'")
                    If dr.Length > 0 Then

                        p1 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
                        p2 = New SqlClient.SqlParameter("@CurrencyCode", SqlDbType.NVarChar, 100)
                        p3 = New SqlClient.SqlParameter("@Desc", SqlDbType.NVarChar, 100)

                        p1.Value = gCompanyCode
                        p2.Value = IsDBStrNull(dr(0)("CurrencyCode"))
                        p3.Value = IsDBStrNull(dr(0)("Description"))


                        dsCurrency = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, spname, p1, p2, p3)
                        With dsCurrency
                            If .Tables.Count > 0 Then
                                dtResult = .Tables(0)
                                If dtResult.Rows.Count > 0 Then
                                    pf_Currency = dtResult.Rows(0)("Fin_CurrencyCode")
                                Else
                                    pf_Currency = 0
                                End If
                                dtResult = Nothing
                            Else
                                pf_Currency = 0
                            End If
                        End With
                        dsCurrency = Nothing
                    Else
                        pf_Currency = 0
                    End If
                End If
            Else
                pf_Currency = 0
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return "0"
        End Try
    End Function
#End Region
#Region "pf_Period"
    ''' <summary>
    ''' Translates an imported Fin_Period_Code into the code Period stored in Fin_New_Period_Code,
    ''' and despite its local variable names it searches dtPeriod. It returns "0" for empty input,
    ''' an empty table, no match, or a missing or zero new code.
    ''' </summary>
    Private Function pf_Period(ByRef sFinPeriodCode As String) As String
        Try
            Dim drM_Year() As DataRow
            Dim dtM_Year As DataTable

            pf_Period = "0"
            If sFinPeriodCode = "" Then
                pf_Period = 0
                Exit Function
            End If

            ' dtPeriod here is the sorted copy made by Period, the only table that has the
            ' Fin_New_Period_Code column.
            dtM_Year = dtPeriod

            If dtM_Year.Rows.Count > 0 Then

                drM_Year = dtM_Year.Select("Fin_Period_Code = '" & sFinPeriodCode & "'")

                If drM_Year.Length > 0 Then
                    If IsDBNumberNothing(drM_Year(0)("Fin_New_Period_Code")) = 0 Then
                        pf_Period = 0
                    Else
                        pf_Period = drM_Year(0)("Fin_New_Period_Code")
                    End If
                Else
                    pf_Period = 0
                End If
            End If
            dtM_Year = Nothing
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return "0"
        End Try

    End Function


#End Region
#Region "MainCategory"
    ''' <summary>
    ''' Fills dtMainCat and dtSubCat and inserts every main cash-flow category. The output code is
    ''' not copied into the table, so pf_MainSubCat later finds each category again by code and
    ''' description.
    ''' </summary>
    Private Function MainCat(ByVal ldataset As DataSet) As Boolean
        Try
            MainCat = True
            Dim SpName As String
            Dim Fin_MainCategoryCode, GroupCode, MainCategoryCode, Description, LoginId As SqlClient.SqlParameter
            Dim FinMainCodeReturn As SqlClient.SqlParameter
            Dim dt As DataTable

            SpName = "Finproc_M_CashFlow_MainCategoryInsert"

            If ldataset.Tables.Count > 0 Then
                ' SubCat and pf_MainSubCat read these fields, so MainCat must run first.
                dtMainCat = ldataset.Tables(ldataset.Tables.IndexOf("M_CashFlow_MainCategory"))
                dtSubCat = ldataset.Tables(ldataset.Tables.IndexOf("M_CashFlow_SubCategory"))
            End If


            Fin_MainCategoryCode = New SqlClient.SqlParameter("@Fin_MainCategoryCode", SqlDbType.NVarChar, 20)
            GroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
            MainCategoryCode = New SqlClient.SqlParameter("@MainCategoryCode", SqlDbType.NVarChar, 20)
            Description = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            LoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            FinMainCodeReturn = New SqlClient.SqlParameter("@Fin_MainCategoryCodeReturn", SqlDbType.NVarChar, 100)

            dt = dtMainCat
            If dtMainCat.Rows.Count > 0 Then
                For i As Integer = 0 To dt.Rows.Count - 1

                    GroupCode.Value = gCompanyCode
                    MainCategoryCode.Value = dt.Rows(i)("MainCategoryCode")
                    Description.Value = dt.Rows(i)("Description")
                    LoginId.Value = IsDBNumberNull(dt.Rows(i)("LoginId"))
                    FinMainCodeReturn.Direction = ParameterDirection.Output


                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, SpName, Fin_MainCategoryCode, GroupCode, MainCategoryCode, Description, LoginId, FinMainCodeReturn) = 0 Then
                        MainCat = False
                        MainCat = False
                        Exit Function
                    End If

                Next
            End If
            dt = Nothing

            Return MainCat
        Catch ex As Exception
            MainCat = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function
#End Region
#Region "Subcategory"
    ''' <summary>
    ''' Inserts every sub-category and attaches it to its main category through pf_MainSubCat, which
    ''' reads dtMainCat. MainCat must therefore run first.
    ''' </summary>
    Private Function SubCat() As Boolean
        Try
            SubCat = True
            Dim SpName As String
            Dim Fin_SubCategoryCode, GroupCode, SubCategoryCode, Description, Fin_MainCategoryCode, ShowOnCashFlow, LoginId As SqlClient.SqlParameter
            Dim FinSubCodeReturn As SqlClient.SqlParameter
            Dim dt As DataTable

            SpName = "Finproc_M_CashFlow_SubCategoryInsert"

            Fin_SubCategoryCode = New SqlClient.SqlParameter("@Fin_SubCategoryCode", SqlDbType.NVarChar, 20)
            GroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
            SubCategoryCode = New SqlClient.SqlParameter("@SubCategoryCode", SqlDbType.NVarChar, 20)
            Description = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Fin_MainCategoryCode = New SqlClient.SqlParameter("@Fin_MainCategoryCode", SqlDbType.NVarChar, 20)
            ShowOnCashFlow = New SqlClient.SqlParameter("@ShowOnCashFlow", SqlDbType.Bit)
            LoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            FinSubCodeReturn = New SqlClient.SqlParameter("@Fin_SubCategoryCodeReturn", SqlDbType.NVarChar, 20)


            dt = dtSubCat
            If dt.Rows.Count > 0 Then
                For i As Integer = 0 To dt.Rows.Count - 1

                    GroupCode.Value = gCompanyCode
                    SubCategoryCode.Value = dt.Rows(i)("SubCategoryCode")
                    Description.Value = dt.Rows(i)("Description")
                    ' Turns the imported main-category code into the database code. An empty code
                    ' is sent as an empty string and an unresolved one as "0".
                    Fin_MainCategoryCode.Value = pf_MainSubCat(IsDBStrNull(dt.Rows(i)("Fin_MainCategoryCode")))
                    ' ShowOnCashFlow is bound as read, without a null check.
                    ShowOnCashFlow.Value = dt.Rows(i)("ShowOnCashFlow")
                    LoginId.Value = IsDBNumberNull(dt.Rows(i)("LoginId"))
                    FinSubCodeReturn.Direction = ParameterDirection.Output

                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, SpName, Fin_SubCategoryCode, GroupCode, SubCategoryCode, Description, Fin_MainCategoryCode, ShowOnCashFlow, LoginId, FinSubCodeReturn) = 0 Then
                        SubCat = False
                        Exit Function
                    End If

                Next
            End If
            dt = Nothing

            Return SubCat
        Catch ex As Exception
            SubCat = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function
#End Region
#Region "MainSubCategory"
    ''' <summary>
    ''' Scans dtMainCat for rows whose Fin_MainCategoryCode equals the input and asks
    ''' Finproc_M_CashFlow_MainCategorySelect for the database code by company, MainCategoryCode and
    ''' Description. The first lookup that returns a row wins. If a matching row's lookup finds
    ''' nothing, the scan moves on to later rows with the same code, and it returns "0" when none
    ''' succeed.
    ''' </summary>
    Private Function pf_MainSubCat(ByRef FinMainCode As String) As String
        Try
            Dim dsMainCat As DataSet
            Dim dtMain As DataTable
            Dim spname As String
            Dim p1, p2, p3 As SqlClient.SqlParameter

            pf_MainSubCat = "0"

            If FinMainCode = "" Then
                ' Unlike the other pf_ lookups, empty input returns an empty string rather than
                ' "0".
                pf_MainSubCat = ""

                Exit Function
            End If
            spname = "Finproc_M_CashFlow_MainCategorySelect"

            dtMain = dtMainCat
            If dtMain.Rows.Count > 0 Then
                For i As Integer = 0 To dtMain.Rows.Count - 1
                    If dtMain.Rows(i)("Fin_MainCategoryCode") = FinMainCode Then
                        p1 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
                        p2 = New SqlClient.SqlParameter("@MainCatCode", SqlDbType.NVarChar, 20)
                        p3 = New SqlClient.SqlParameter("@Desc", SqlDbType.NVarChar, 100)

                        p1.Value = gCompanyCode
                        p2.Value = dtMain.Rows(i)("MainCategoryCode")
                        p3.Value = dtMain.Rows(i)("Description")

                        dsMainCat = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, spname, p1, p2, p3)
                        ' Tables(0) is read without checking Tables.Count. If no table comes back,
                        ' the resulting exception goes to the Catch block, which returns "0".
                        If dsMainCat.Tables(0).Rows.Count > 0 Then
                            pf_MainSubCat = dsMainCat.Tables(0).Rows(0)("Fin_MainCategoryCode")
                            Exit For
                        End If
                    End If
                Next
            End If
            dtMain = Nothing
            Exit Function

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return "0"
        End Try
    End Function
#End Region
#End Region

End Class
