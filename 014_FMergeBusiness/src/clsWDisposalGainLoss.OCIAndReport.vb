' Supports a disposal gain/loss screen. It checks an account's chart-of-accounts level, fills an
' OCI result grid from amount boxes, scales an accumulated amount by the proportion of shares
' disposed, sets an OCI percentage and runs a journal listing report. gf_ComputeAddAccAmt depends
' on gf_RetreiveAddAccAmt, which looks up the entity's based formula, picks the preceding period
' and sums the detail rows up to it. Every query is scoped by the shared gCompanyCode, and
' gTransactionYearType decides how the preceding period is found. Most failures fall back silently
' to False or 0, while the report routine passes errors to the error handler.
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Math
Imports System.Data.SqlClient
Imports DrateTix
Imports DrateTix.FMerge_DateTime 'to declare control define in fmerge control
Imports DrateTix.FMerge_LookUp 'to declare control define in fmerge control
Imports DrateTix.FMerge_TextBox 'to declare control define in fmerge control
Imports DrateTix.FMerge_DataGridView 'to declare control define in fmerge control
Imports DrateTix.FMerge_NumberBox 'to declare control define in fmerge control
Imports MelbeTor
Imports ICSharpCode.SharpZipLib.Zip

Partial Public Class clsWDisposalGainLoss

    Inherits clsWAcquisitionGoodwill

#Region "PRIVATE MEMBERS"


#End Region


#Region "PUBLIC FUNCTIONS"
        ''' <summary>
        ''' Looks up the level code of one account for the current group and answers whether it is
        ''' one of five fixed level codes. The inner joins run through all four level tables, so an
        ''' account whose chain is broken at any level returns no row and therefore False.
        ''' sFinCOACode is passed ByRef but is only read.
        ''' </summary>
        Public Function gf_RetrieveCOALevelCode(ByRef sFinCOACode As String) As Boolean

            Try
                ' False is the result on every path that does not reach the match below: no table,
                ' no row, a level code outside the set, or a query error.
                gf_RetrieveCOALevelCode = False

                Dim ds As DataSet = New DataSet
                ' Single quotes in the company code and the account code are doubled before
                ' concatenation, so they stay inside the SQL string literals.
                Dim sSQLCmd = "SELECT COA_Level_Code " & _
                              " FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN " & _
                              "M_COA_LevelThree B WITH (NOLOCK) ON " & _
                              "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                              "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON " & _
                              "     B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                              "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON " & _
                              "     C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code" & _
                              " WHERE A.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND Fin_COA_Code='" & _
                              Replace(sFinCOACode, "'", "''") & "'"

                ds = clsConnection.gf_ExecuteDataset(sSQLCmd)

                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                With .Rows(0)

                                    ' Only the first returned row is tested, and any further rows
                                    ' from the join are ignored.
                                    If (.Item("COA_Level_Code") = "52" Or .Item("COA_Level_Code") = "53" _
                                        Or .Item("COA_Level_Code") = "55" Or .Item("COA_Level_Code") = "56" _
                                        Or .Item("COA_Level_Code") = "57") Then

                                        gf_RetrieveCOALevelCode = True

                                    End If

                                End With
                            End If
                        End With
                    End If
                End With

            Catch ex As Exception
                ' A failure in the query or in the comparison reads as "not in the set" and raises
                ' no error.
                gf_RetrieveCOALevelCode = False
            End Try
        End Function

        ''' <summary>
        ''' Appends up to three rows to the OCI result grid, one each for write-off, reserve and
        ''' other goodwill. Each row takes its category from the matching lookup and its amounts
        ''' from the number boxes. The grid is not cleared here, so calling the method twice without
        ''' clearing adds the rows again after the existing ones.
        ''' </summary>
        Public Function gf_InitializeOCIResult(ByRef dgOCIResult As FMerge_DataGridViewEntry, _
                                                ByRef cboWriteOffOCISub As FMerge_LookUp, _
                                                ByRef numWriteOff As FMerge_NumberBox, _
                                                ByRef numWriteOffTax As FMerge_NumberBox, _
                                                Optional ByRef numWriteOffNCI As FMerge_NumberBox = Nothing, _
                                                Optional ByRef cboReserveOCISub As FMerge_LookUp = Nothing, _
                                                Optional ByRef numReserve As FMerge_NumberBox = Nothing, _
                                                Optional ByRef numReserveTax As FMerge_NumberBox = Nothing, _
                                                Optional ByRef numReserveNCI As FMerge_NumberBox = Nothing, _
                                                Optional ByRef cboOtherGoodwillOCISub As FMerge_LookUp = Nothing, _
                                                Optional ByRef numOtherGoodwill As FMerge_NumberBox = Nothing, _
                                                Optional ByRef numOtherGoodwillTax As FMerge_NumberBox = Nothing, _
                                                Optional ByRef numOtherGoodwillNCI As FMerge_NumberBox = Nothing _
                                                ) As Boolean


            Dim RowWriteOffOCI As DataGridViewRow
            Dim RowReserveOCI As DataGridViewRow
            Dim RowOtherGWOCI As DataGridViewRow

            ' Any exception stops the filling and returns False, and rows added before it stay in the grid.
            Try

                ' A row is added when either the amount or its tax is nonzero, and no row is added
                ' when both are zero. For example, a write-off of 1,000 with tax 0 still gets a
                ' row.
                If clsExtended.IsDBNumberNull(numWriteOff.Text) <> 0 Or clsExtended.IsDBNumberNull(numWriteOffTax.Text) <> 0 Then
                    dgOCIResult.Rows.Add(1)
                    ' The new row is the last one, so it is taken by RowCount - 1 straight after
                    ' the add.
                    RowWriteOffOCI = dgOCIResult.Rows(dgOCIResult.RowCount - 1)

                    With RowWriteOffOCI
                        ' Column 0 shows the main category and keeps its code in Tag, and column 1
                        ' does the same for the sub-category, so display text and code travel
                        ' together in one cell.
                        .Cells(0).Value = cboWriteOffOCISub.Text("MainCategory")
                        .Cells(0).Tag = cboWriteOffOCISub.Text("Fin_OtherCategoryCode")

                        .Cells(1).Value = cboWriteOffOCISub.Text("Description")
                        .Cells(1).Tag = cboWriteOffOCISub.Text("Fin_OtherSubCategoryCode")

                        ' Column 2 is left blank in both its value and its tag.
                        .Cells(2).Value = ""
                        .Cells(2).Tag = ""

                        ' Amounts are stored with the sign reversed. A write-off of 1,000 appears
                        ' as -1,000 in both columns 3 and 4, each formatted with a different flag
                        ' passed to clsExtended.FormatNumber.
                        .Cells(3).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numWriteOff.Text) * -1, True)
                        .Cells(4).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numWriteOff.Text) * -1, False)

                        .Cells(5).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numWriteOffTax.Text) * -1, True)
                        .Cells(6).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numWriteOffTax.Text) * -1, False)

                        ' Columns 7 and 8 always start at a formatted zero for a new row.
                        .Cells(7).Value = clsExtended.FormatNumber(0, True)
                        .Cells(8).Value = clsExtended.FormatNumber(0, True)


                        ' The NCI box is the only optional input checked for Nothing. When it is
                        ' omitted, column 9 gets a plain 0 rather than a formatted value.
                        If Not numWriteOffNCI Is Nothing Then

                            .Cells(9).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numWriteOffNCI.Text) * -1, False)
                        Else
                            .Cells(9).Value = 0
                        End If


                    End With
                End If

                ' Although declared Optional, numReserve and numReserveTax are read here without a
                ' Nothing check. The reserve row and the other goodwill row after it are built
                ' only when these boxes are passed.
                If clsExtended.IsDBNumberNull(numReserve.Text) <> 0 Or clsExtended.IsDBNumberNull(numReserveTax.Text) <> 0 Then
                    dgOCIResult.Rows.Add(1)
                    RowReserveOCI = dgOCIResult.Rows(dgOCIResult.RowCount - 1)

                    With RowReserveOCI
                        ' The reserve row uses the same column layout as the write-off row, taking
                        ' its category from the reserve sub-category lookup.
                        .Cells(0).Value = cboReserveOCISub.Text("MainCategory")
                        .Cells(0).Tag = cboReserveOCISub.Text("Fin_OtherCategoryCode")

                        .Cells(1).Value = cboReserveOCISub.Text("Description")
                        .Cells(1).Tag = cboReserveOCISub.Text("Fin_OtherSubCategoryCode")

                        .Cells(2).Value = ""
                        .Cells(2).Tag = ""

                        .Cells(3).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numReserve.Text) * -1, True)
                        .Cells(4).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numReserve.Text) * -1, False)

                        .Cells(5).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numReserveTax.Text) * -1, True)
                        .Cells(6).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numReserveTax.Text) * -1, False)

                        .Cells(7).Value = clsExtended.FormatNumber(0, True)
                        .Cells(8).Value = clsExtended.FormatNumber(0, True)


                        If Not numReserveNCI Is Nothing Then

                            .Cells(9).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numReserveNCI.Text) * -1, False)
                        Else
                            .Cells(9).Value = 0
                        End If


                    End With
                End If

                ' The same applies to the other goodwill boxes. Because the three blocks run in a
                ' fixed order, this row is always the last of those added.
                If clsExtended.IsDBNumberNull(numOtherGoodwill.Text) <> 0 Or clsExtended.IsDBNumberNull(numOtherGoodwillTax.Text) <> 0 Then
                    dgOCIResult.Rows.Add(1)
                    RowOtherGWOCI = dgOCIResult.Rows(dgOCIResult.RowCount - 1)

                    With RowOtherGWOCI
                        .Cells(0).Value = cboOtherGoodwillOCISub.Text("MainCategory")
                        .Cells(0).Tag = cboOtherGoodwillOCISub.Text("Fin_OtherCategoryCode")

                        .Cells(1).Value = cboOtherGoodwillOCISub.Text("Description")
                        .Cells(1).Tag = cboOtherGoodwillOCISub.Text("Fin_OtherSubCategoryCode")

                        .Cells(2).Value = ""
                        .Cells(2).Tag = ""

                        .Cells(3).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numOtherGoodwill.Text) * -1, True)
                        .Cells(4).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numOtherGoodwill.Text) * -1, False)

                        .Cells(5).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numOtherGoodwillTax.Text) * -1, True)
                        .Cells(6).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numOtherGoodwillTax.Text) * -1, False)

                        .Cells(7).Value = clsExtended.FormatNumber(0, True)
                        .Cells(8).Value = clsExtended.FormatNumber(0, True)

                        If Not numOtherGoodwillNCI Is Nothing Then

                            .Cells(9).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numOtherGoodwillNCI.Text) * -1, False)
                        Else
                            .Cells(9).Value = 0
                        End If


                    End With
                End If

                ' True only when all three blocks have finished; the Catch leaves the default
                ' False.
                gf_InitializeOCIResult = True

            Catch ex As Exception

            End Try

        End Function

        ''' <summary>
        ''' Scales the accumulated amount from gf_RetreiveAddAccAmt by the fraction of purchased
        ''' shares now disposed. For example, an amount of 50,000 with 200 shares disposed out of
        ''' 1,000 purchased gives 200 / 1,000 = 0.2 and a result of 10,000.
        ''' </summary>
        Public Function gf_ComputeAddAccAmt(ByRef iType As Integer, ByRef cboEntity As FMerge_LookUp, _
                                            ByRef cboGroup As FMerge_LookUp, _
                                            ByRef cboPeriod As FMerge_LookUp, _
                                            ByRef numShareDispose As Double, _
                                            ByRef numNoOfSharePurchase As Double) As Double


            Try
                gf_ComputeAddAccAmt = 0

                Dim GWOpenBal As Double = 0
                Dim RemeasGainLoss As Double = 0

                ' The disposal count may arrive negative, so it is made positive. Because the
                ' parameter is ByRef, the caller's variable changes too.
                If numShareDispose < 0 Then
                    numShareDispose = numShareDispose * -1
                End If

                ' This returns 0 when there is no based formula or no earlier period, which makes
                ' the result 0 whatever the ratio.
                GWOpenBal = gf_RetreiveAddAccAmt(iType, cboEntity, cboGroup, cboPeriod)
                ' This is Double division, so a purchase count of zero raises no exception. It
                ' yields infinity, or NaN when the disposal count is also zero, and that value
                ' flows into the result.
                RemeasGainLoss = numShareDispose / numNoOfSharePurchase

                gf_ComputeAddAccAmt = (GWOpenBal * RemeasGainLoss)

            Catch ex As Exception
                gf_ComputeAddAccAmt = 0
            End Try

        End Function


        ''' <summary>
        ''' Returns the cumulative amount recorded under the entity's based formula up to the period
        ''' just before the selected one. It works in three steps: find the formula code, pick the
        ''' preceding period according to gTransactionYearType, then sum the detail rows up to that
        ''' period. Any step that finds nothing leaves the result at 0.
        ''' </summary>
        Public Function gf_RetreiveAddAccAmt(ByRef iType As Integer, ByRef cboEntity As FMerge_LookUp, _
                                            ByRef cboGroup As FMerge_LookUp, _
                                            ByRef cboPeriod As FMerge_LookUp) As Double

            Try

                gf_RetreiveAddAccAmt = 0

                ' "0" is the not-found marker for both the formula code and the previous period,
                ' and it is checked after each lookup.
                Dim sFormulaCode As String = "0"
                Dim iPreviousFinPeriod As Object = "0"
                Dim ds As DataSet = New DataSet
                Dim sSqlcmd As String

                'search Fin_FormulaCode that belongs to Entity and Group Company
                sSqlcmd = "SELECT Fin_FormulaCode FROM M_Entity_Formula WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'" & _
                        " AND EntityCode = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' AND " & _
                        "      InvestingCode = '" & Replace(cboGroup.Text("Fin_Entity_Main_Code"), "'", "''") & "'" & _
                        " AND Formula = 'Based'"

                ds = clsConnection.gf_ExecuteDataset(sSqlcmd)


                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' Only the first matching formula row is used.
                                sFormulaCode = .Rows(0).Item("Fin_FormulaCode")
                            End If
                        End With
                    End If
                End With

                'if based formula is not found, just return 0
                If sFormulaCode = "0" Then
                    Exit Function
                End If


                'Get the Immediate preceding quarter/year end in which remeasurement gain has been computed
                If gTransactionYearType = "Year" Then
                    ' In year mode, the preceding period is the last period of the latest
                    ' financial year that comes before the selected period's year.
                    sSqlcmd = "SELECT MAX(Fin_Period_Code) AS Fin_Period_Code FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & _
                    "' AND       Fin_Year_Code = (SELECT MAX(Fin_Year_Code) FROM M_Period WITH (NOLOCK)                        WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & _
                    "' AND                              Fin_Year_Code < (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)                                               WHERE Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'))"

                    ds = clsConnection.gf_ExecuteDataset(sSqlcmd)

                    With ds
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    iPreviousFinPeriod = .Rows(0).Item("Fin_Period_Code")
                                End If
                            End With
                        End If
                    End With

                ElseIf gTransactionYearType = "Quarter" Then

                    'Get Previous Finansial Quartel / preceding Financial year .
                    'if not record found then find out based on FY/Qtr
                    sSqlcmd = "SELECT ISNULL(MAX(Fin_Period_Code),0) AS Fin_Period_Code FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & _
                    "' AND       Fin_Period_Code < '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & _
                    "' AND       Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)                        WHERE Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & _
                    "') AND       Fin_Quater_Code < (SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK)                          WHERE Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & _
                    "') GROUP BY M_Period.Fin_Year_Code, M_Period.Fin_Quater_Code ORDER BY MAX(Fin_Period_Code) DESC"

                    ' In quarter mode, the first attempt takes the latest period in an earlier
                    ' quarter of the same financial year. Grouping by year and quarter and
                    ' ordering descending puts that quarter's last period in the first row, which
                    ' is the only row read.
                    ds = clsConnection.gf_ExecuteDataset(sSqlcmd)

                    With ds
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    iPreviousFinPeriod = .Rows(0).Item("Fin_Period_Code")
                                End If
                            End With
                        End If
                    End With

                    ' When the selected period falls in the first quarter of its year, no earlier
                    ' quarter exists within that year. The code then falls back to the last period
                    ' of the highest quarter in the preceding financial year.
                    If iPreviousFinPeriod = "0" Then
                        'Get the Immediate preceding Fin_Year end/Fin_Quater_4 in Which Remeasurement ALready Set
                        sSqlcmd = "SELECT MAX(Fin_Period_Code) AS Fin_Period_Code FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & _
                        "' AND       Fin_Year_Code = (SELECT MAX(Fin_Year_Code) FROM M_Period WITH (NOLOCK)                  WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & _
                        "' AND                  Fin_Year_Code < (SELECT Fin_Year_Code                                   FROM M_Period WITH (NOLOCK)                                   WHERE Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & _
                        "')) AND       Fin_Quater_Code = (SELECT MAX(Fin_Quater_Code) FROM M_Period WITH (NOLOCK)                          WHERE Fin_Year_Code = (SELECT MAX(Fin_Year_Code) FROM M_Period WITH (NOLOCK)                          WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & _
                        "' AND                                Fin_Year_Code < (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)                                          WHERE Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & _
                        "')))"

                        ds.Dispose()

                        ds = clsConnection.gf_ExecuteDataset(sSqlcmd)

                        With ds
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        iPreviousFinPeriod = .Rows(0).Item("Fin_Period_Code")
                                    End If
                                End With
                            End If
                        End With

                    End If

                Else
                    'monthly
                    'Get the preceding period end (month)
                    sSqlcmd = "SELECT MAX(Fin_Period_Code) AS Fin_Period_Code FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'" & _
                            " AND       Fin_Period_Code < '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"

                    ' Month mode needs no year or quarter test, because the preceding period is
                    ' simply the highest period code below the selected one.
                    ds = clsConnection.gf_ExecuteDataset(sSqlcmd)


                    With ds
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    iPreviousFinPeriod = .Rows(0).Item("Fin_Period_Code")
                                End If
                            End With
                        End If
                    End With

                End If

                ' With no preceding period there is nothing accumulated to carry forward, so 0 is
                ' returned.
                If iPreviousFinPeriod = "0" Then
                    Exit Function
                End If

                'Retreive the Total Post-Acquisition Reserve after Remeasurement Gain/Loss in the immediate preceding
                'quarter / year end
                sSqlcmd = "SELECT ISNULL(SUM(ISNULL(PostAcqReserve,0)),0) AS PostAcqReserve," & _
                        "        ISNULL(SUM(ISNULL(GainOnRemeasurement,0)),0) AS GainOnRemeasurement" & _
                        " FROM M_Entity_Formula_Details WITH (NOLOCK) WHERE Fin_FormulaCode = '" & sFormulaCode & _
                        "' AND Fin_Period_Code <= '" & iPreviousFinPeriod & "'"

                ' The sum covers every detail row up to and including the preceding period, so the
                ' value is cumulative rather than one period's movement. For example, earlier rows
                ' of 4,000 and 6,000 give 10,000. The outer ISNULL makes the total 0 when no rows
                ' match.
                ds = clsConnection.gf_ExecuteDataset(sSqlcmd)


                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' A bargain purchase reads the remeasurement gain column, and
                                ' every other type reads the post-acquisition reserve column.
                                If iType = enumType.GoodwillByBargainPurchase Then
                                    gf_RetreiveAddAccAmt = .Rows(0).Item("GainOnRemeasurement")

                                Else
                                    gf_RetreiveAddAccAmt = .Rows(0).Item("PostAcqReserve")
                                End If

                            End If
                        End With
                    End If
                End With


            Catch ex As Exception
                gf_RetreiveAddAccAmt = 0
            End Try

        End Function

        ''' <summary>
        ''' Runs the journal listing procedure for the selected group, entity, period and account,
        ''' and shows the result as a report. Errors are shown in a message box.
        ''' </summary>
        Public Sub gf_ProcessReport(ByRef ErrorProvider As ErrorProvider, _
                                    ByRef Rpt_Container As Rpt_Container, _
                                    ByRef cboGroup As FMerge_LookUp, _
                                    ByRef cboEntity As FMerge_LookUp, _
                                    ByRef cboPeriod As FMerge_LookUp, _
                                    ByRef cboAccount As FMerge_LookUp, _
                                    ByRef iType As Integer)


            Try
                Dim ds As DataSet

                ' Every parameter is typed Int while its value comes from lookup text, so a
                ' non-numeric code fails at execution. The exception is shown and no report
                ' appears.
                Dim GroupCode, InvestingCompany, EntityCode, Fin_Period_Code, Fin_Coa_Code As SqlParameter
                Dim SQLCmd As String
                Dim spName As String
                Dim Header As String
                Dim FileName As String

                ' Clearing first removes any field error markers left from an earlier run.
                ErrorProvider.Clear()

                ' The report type picks the stored procedure. The same header and report file are
                ' used with either procedure.
                If iType = clsWAcquisitionGoodwill.enumType.GoodwillByBargainPurchase Then
                    spName = "Finproc_Rpt_GainLossWizardJEListingReport"
                Else
                    spName = "Finproc_Rpt_RemeasurementGainLossWizardJEListingReport"

                End If

                Header = "Journal Transaction Listing Report"
                FileName = "Rpt_GainLossJETransactionListingReport.rdlc"


                '---------------------Create store Procedure parameter
                GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
                InvestingCompany = New SqlParameter("@InvestingCompany", SqlDbType.Int)
                EntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
                Fin_Period_Code = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
                Fin_Coa_Code = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)

                ' This name is not executed here; it is passed to gf_ExecuteReport together with
                ' the data set, header and report file.
                SQLCmd = "DS_Temp_Rpt_QuanliyingSummary"

                '----------------------add values into parameters
                GroupCode.Value = gCompanyCode
                ' The investing company and the entity both come from the Fin_Entity_Main_Code
                ' column of their lookups, while the group code is the session's gCompanyCode.
                InvestingCompany.Value = cboGroup.Text("Fin_Entity_Main_Code")
                EntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                Fin_Period_Code.Value = cboPeriod.Text("Fin_Period_Code")
                Fin_Coa_Code.Value = cboAccount.Text("Fin_COA_Code")

                ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, spName, GroupCode, InvestingCompany, _
                                                                    EntityCode, Fin_Period_Code, Fin_Coa_Code)

                ' The report form opens only when the procedure returned at least one table.
                ' Otherwise nothing is shown and no message is raised.
                If ds.Tables.Count > 0 Then

                    clsData.ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, ds, Header, SQLCmd, FileName, cboEntity.Text, ""))
                End If


            Catch ex As Exception
                gclsError.gf_ErrorHandler(ex, True)
            End Try

        End Sub
        ''' <summary>
        ''' Sets the OCI percentage box to the share of issued shares that the purchase does not
        ''' cover. For example, 300 purchased out of 1,000 issued gives 0.3 and an OCI percentage of
        ''' 70.
        ''' </summary>
        Public Function gf_InitializeOCIPercentage(ByRef numNoOfSharePurchase As Double, _
                                                    ByRef numTotalShareIssue As FMerge_NumberBox, _
                                                    ByRef numOCIPercentage As FMerge_NumberBox) As Boolean


            Dim dcPercentage As Double = 0
            Dim dcOCIPercentage As Double = 0

            Try


                ' CDbl on the total-issue text throws for blank or non-numeric text, which leaves
                ' the box unchanged and the result False. A total of zero does not throw in Double
                ' division and yields infinity instead.
                dcPercentage = clsExtended.IsDBNumberNull(numNoOfSharePurchase) / CDbl(numTotalShareIssue.Text)

                ' A negative purchase count is taken by its magnitude, so -300 gives the same 70.
                If dcPercentage < 0 Then
                    dcPercentage = dcPercentage * -1
                End If

                ' The result is not clamped. Purchasing more shares than were issued, say 1,200 of
                ' 1,000, gives 1.2 and a negative result of -20.
                dcOCIPercentage = (1 - dcPercentage) * 100

                numOCIPercentage.Text = CStr(clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(dcOCIPercentage)))

                ' Reached only after the box has been written; the Catch leaves the default False.
                gf_InitializeOCIPercentage = True


            Catch ex As Exception

            End Try

        End Function

#End Region


    End Class
