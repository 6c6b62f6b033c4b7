' Builds one foreign-exchange translation journal line for an entity's non-controlling share and
' shows it in an entry grid. gf_Generate_Journal reads import forex rates for the chosen period
' and for a prior period, and calls a stored procedure for an NCI total. It combines these with
' the level-97 balance into one rounded amount, then labels the row using category and
' sub-category captions fetched by the private gf_RetrieveRecord overload. Every ad hoc query goes
' through ExecuteParameterizedDataset, which opens and disposes its own connection on each call.
' The public gf_IntializeForm overload only sets up the sub-category lookup whose selection the
' journal row is labelled with.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix
Imports FMergeBusiness
''' <summary>
''' The overridden members of the data base class are left empty, so they return their type's
''' default (False or Nothing); the working entry points are the overloads and gf_Generate_Journal.
''' </summary>
Public Class clsWMIForex
    Inherits FMergeBusiness.clsData

    Public Overrides Function gf_DeleteRecord() As Boolean


    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function
    ''' <summary>
    ''' Sets up the lookup's connection, query and filter but does not load data here; any exception
    ''' is swallowed, and the function returns the default False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboSubCategory As FMerge_LookUp) As Boolean
        Try

            With cboSubCategory
                .ConnectionString = clsConnection.strConnection

                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_OtherSubCategoryCode, OtherSubCategoryCode, Description FROM Trx_OtherSubCategory WITH (NOLOCK) " & _
                " "

                ' The group filter is built by string concatenation of intGroupId, unlike the
                ' journal queries, which pass GroupId as @p0.
                .WhereClause = "WHERE GroupCode = '" & intGroupId & "'"
                .ReturnValue = "Description"

            End With
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Clears the grid, then adds at most one row, and only when the rounded total is non-zero and
    ''' the selected sub-category resolves to a category row; any exception ends the work silently
    ''' and leaves the grid as far as it got.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgResult As FMerge_DataGridViewEntry, ByRef cboPercentageShareHolding As FMerge_LookUp, ByRef chkIsGroup As CheckBox, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef txtCurRate As FMerge_NumberBox, ByRef cboSubCategory As FMerge_LookUp) As Boolean
        Try

            Dim dSet As DataSet
            Dim dsUpdate As DataSet
            Dim Total_Forex_NCI As Double
            Dim TotalBegImportDebit As Double
            Dim TotalBegImportCredit As Double
            Dim TotalPrevImportRate As Double
            Dim dblIncomeStatement As Double
            Dim dblBeginingBalance As Double
            Dim TotalValue As Double
            Dim NonControllingPart As Double
            Dim strPeriod As String
            Dim sSQL As String
            Dim strNCIPercentage As Double
            Dim strProcedureName As String
            Dim prmEntityCode As SqlParameter
            Dim prmPeriod As SqlParameter
            Dim prmGroupCode As SqlParameter
            Dim prmTotal_Output_NCI As SqlParameter
            Dim dblTemp As Double
            Dim dgRow As DataGridViewRow

            TotalBegImportDebit = 0
            TotalBegImportCredit = 0
            TotalPrevImportRate = 0
            dblIncomeStatement = 0
            dblBeginingBalance = 0
            TotalValue = 0
            NonControllingPart = 0
            strPeriod = "0"
            dgResult.Rows.Clear()

            ' The share-holding text is converted implicitly, so "20" gives 0.2; non-numeric text
            ' throws and drops to the empty Catch with the grid already cleared.
            strNCIPercentage = cboPercentageShareHolding.Text / 100

            strProcedureName = "Movement_Monthly_OCI_TBImportNCIPart"
            ' [Store Procedure Paramerter Parameters]

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmPeriod = New SqlParameter("@Period", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmTotal_Output_NCI = New SqlParameter("@Total_Output_NCI", SqlDbType.Float)

            prmGroupCode.Value = GroupId
            prmPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            ' Only the NCI total comes back from the procedure; the other three parameters are
            ' inputs and are reused below as query values.
            prmTotal_Output_NCI.Direction = ParameterDirection.Output

            '***Get Import Forex Rate
            sSQL = "SELECT TOP 1 Forex_ImportRate FROM Trx_COA_Summary WITH (NOLOCK) INNER JOIN ListCOA WITH (NOLOCK) ON " & _
                        "     Trx_COA_Summary.Fin_COA_Code = ListCOA.Fin_COA_Code WHERE Trx_COA_Summary.GroupCode = @p0 AND " & _
                        "      EntityCode = @p1 AND " & _
                        "      Fin_Period_Code = @p2 AND " & _
                        "      Type = 'BS' AND ISNULL(Forex_ImportRate,0) <> 0 AND COA_LevelOne_Code < 50"
            ' The first balance-sheet rate (level-one code under 50) found for the current period;
            ' it stays 0 when no such row exists, which later disables both journal terms.
            dSet = ExecuteParameterizedDataset(sSQL, GroupId, prmEntityCode.Value, prmPeriod.Value)
            With dSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            TotalBegImportDebit = .Rows(0)("Forex_ImportRate")
                        End If
                    End With
                End If
            End With
            '****END Forex ImportRate of Loading Balance

            If TransactionYearType = "Year" Then
                ' For yearly periods, the prior period is the latest closing period of any year
                ' before the current period's year; @p2 is bound but not referenced.
                sSQL = "WITH #Year (Fin_Year_Code, Fin_Period_Code) AS " & _
                    "    ( " & _
                    "        SELECT M_Year.Fin_Year_Code, MAX(M_Period.Fin_Period_Code) AS MaxFinPeriodCode" & _
                    "        FROM M_Year WITH (NOLOCK) LEFT OUTER JOIN M_Period WITH (NOLOCK) ON " & _
                    "            M_Year.Fin_Year_Code = M_Period.Fin_Year_Code" & _
                    "        WHERE M_Period.GroupCode = @p0 " & _
                    "       GROUP BY M_Year.Fin_Year_Code) " & _
                    "SELECT MAX(Fin_Period_Code) FROM #Year WHERE Fin_Year_Code < (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                    "                                                              WHERE Fin_Period_Code = @p1)"
            Else
                If TransactionYearType = "Quarter" Then
                    ' For quarters, it takes each quarter's last period in the current year and
                    ' keeps the latest one below the current period, i.e. the previous
                    ' quarter-end.
                    sSQL = "WITH #Quarter (Fin_Year_Code, Fin_Quater_Code, Fin_Period_Code) AS " & _
                    "    ( " & _
                    "        SELECT M_Year.Fin_Year_Code, M_Period.Fin_Quater_Code, MAX(M_Period.Fin_Period_Code) AS MaxFinPeriodCode " & _
                    "        FROM M_Year WITH (NOLOCK) INNER JOIN M_Period WITH (NOLOCK) ON " & _
                    "        M_Year.Fin_Year_Code = M_Period.Fin_Year_Code " & _
                    "        WHERE M_Period.GroupCode = @p0 " & _
                    "        GROUP BY M_Year.Fin_Year_Code, M_Period.Fin_Quater_Code) " & _
                    "SELECT MAX(Fin_Period_Code) FROM #Quarter " & _
                    "WHERE Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                    "                       WHERE Fin_Period_Code = @p1) AND " & _
                    "      Fin_Period_Code < @p2"
                Else
                    ' For other types, it is simply the highest period code below the current one
                    ' for the group.
                    sSQL = "SELECT MAX(Fin_Period_Code) FROM M_Period WITH (NOLOCK) WHERE GroupCode = @p0 AND " & _
                        "Fin_Period_Code < @p1"
                End If
            End If

            ' @p1 and @p2 both carry the current period code, so each of the three query forms
            ' finds what it needs.
            dSet = ExecuteParameterizedDataset(sSQL, GroupId, prmPeriod.Value, cboPeriod.Text("Fin_Period_Code"))
            With dSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' If no period is found, strPeriod keeps "0", so the previous-rate
                            ' lookup finds no row, that rate stays 0 and the income-statement
                            ' term is skipped.
                            If Not IsDBNull(.Rows(0)(0)) Then strPeriod = .Rows(0)(0)
                        End If
                    End With
                End If
            End With

            '***Get Import Forex Rate
            sSQL = "SELECT TOP 1 Forex_ImportRate FROM Trx_COA_Summary WITH (NOLOCK) INNER JOIN ListCOA WITH (NOLOCK) ON " & _
                        "     Trx_COA_Summary.Fin_COA_Code = ListCOA.Fin_COA_Code WHERE Trx_COA_Summary.GroupCode = @p0 AND " & _
                        "      EntityCode = @p1 AND " & _
                        "      Fin_Period_Code = @p2 AND " & _
                        "      Type = 'BS' AND ISNULL(Forex_ImportRate,0) <> 0 AND COA_LevelOne_Code < 50"
            ' The same balance-sheet rate query, now for the prior period found above, gives the
            ' rate that the current rate is compared against.
            dSet = ExecuteParameterizedDataset(sSQL, GroupId, prmEntityCode.Value, strPeriod)
            With dSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            TotalPrevImportRate = .Rows(0)("Forex_ImportRate")
                        End If
                    End With
                End If
            End With
            '****END Forex ImportRate of Pending Balance

            '***Get Import Forex Rate
            sSQL = "SELECT TOP 1 Forex_ImportRate FROM Trx_COA_Summary WITH (NOLOCK) INNER JOIN ListCOA WITH (NOLOCK) ON " & _
                        "     Trx_COA_Summary.Fin_COA_Code = ListCOA.Fin_COA_Code WHERE Trx_COA_Summary.GroupCode = @p0 AND " & _
                        "      EntityCode = @p1 AND " & _
                        "      Fin_Period_Code = @p2 AND " & _
                        "      Type = 'PL' AND ISNULL(Forex_ImportRate,0) <> 0 AND COA_LevelOne_Code >= 60"
            ' The profit-and-loss rate (level-one code 60 or more) for the current period feeds
            ' only the beginning-balance term.
            dSet = ExecuteParameterizedDataset(sSQL, GroupId, prmEntityCode.Value, prmPeriod.Value)
            With dSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            TotalBegImportCredit = .Rows(0)("Forex_ImportRate")
                        End If
                    End With
                End If
            End With
            '****END Forex ImportRate of Pending Balance

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProcedureName, New SqlParameter() { _
             prmGroupCode, _
             prmPeriod, _
             prmEntityCode, _
             prmTotal_Output_NCI})

            Total_Forex_NCI = 0
            ' The output value is read after the procedure has run; a DBNull here fails the
            ' conversion and ends the method through the Catch.
            Total_Forex_NCI = prmTotal_Output_NCI.Value

            If Total_Forex_NCI <> 0 Then
                If Not TotalBegImportDebit = 0 And Not TotalPrevImportRate = 0 Then
                    ' Example: NCI total 1000, prior rate 15, current BS rate 14 gives 1000 × (15
                    ' − 14) = 1000.
                    dblIncomeStatement = (Total_Forex_NCI * (TotalPrevImportRate - TotalBegImportDebit))
                End If
            End If

            '********** Calculation Beginning Balance *****************************
            sSQL = "SELECT ISNULL(SUM(ISNULL(ImportDebit,0)) - SUM(ISNULL(ImportCredit,0)),0) FROM Trx_COA_Summary WITH (NOLOCK) INNER JOIN ListCOA WITH (NOLOCK) ON " & _
                        "     Trx_COA_Summary.Fin_COA_Code = ListCOA.Fin_COA_Code WHERE Trx_COA_Summary.GroupCode = @p0 AND " & _
                        "      EntityCode = @p1 AND " & _
                        "      COA_LevelOne_Code = '97' AND Fin_Period_Code = @p2"

            ' Sums debit minus credit of the level-97 accounts for the current period; ISNULL
            ' keeps the result 0 rather than NULL when nothing matches.
            dSet = ExecuteParameterizedDataset(sSQL, GroupId, prmEntityCode.Value, prmPeriod.Value)
            With dSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dblTemp = 0
                            ' The sign is flipped so a credit-heavy balance becomes positive; e.g.
                            ' a sum of −200 becomes 200.
                            dblTemp = .Rows(0)(0) * -1
                            If Not dblTemp = 0 Then
                                If Not TotalBegImportDebit = 0 Then
                                    ' Continuing the example: 200 × (PL rate 14.5 − BS rate 14) =
                                    ' 100. The term is skipped when the BS rate is 0, but not when
                                    ' only the PL rate is 0.
                                    dblBeginingBalance = (dblTemp * (TotalBegImportCredit - TotalBegImportDebit))
                                End If
                            End If
                        End If
                    End With
                End If
            End With

            ' Math.Round with no digits rounds to a whole number, sending midpoints to the even
            ' neighbour (1100.5 becomes 1100); with the example, 1000 + 100 gives 1100.
            TotalValue = Math.Round(dblIncomeStatement + dblBeginingBalance)
            ' The NCI share is taken from the rounded total, so 1100 × 0.2 = 220, and it is not
            ' rounded again.
            NonControllingPart = TotalValue * strNCIPercentage
            dsUpdate = New DataSet
            ' dsUpdate is passed ByRef and replaced by the query result; if that lookup throws,
            ' the empty DataSet remains and no row is added.
            gf_RetrieveRecord(cboSubCategory, dsUpdate)
            With dsUpdate
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If Not TotalValue = 0 Then
                                ' Codes are stored in the Tag of cells 0 and 1 and captions in
                                ' their Value, so the grid carries both the keys and the display
                                ' text.
                                dgResult.Rows.Add(1)
                                dgRow = dgResult.Rows(dgResult.RowCount - 1)

                                dgRow.Cells(0).Value = .Rows(0)("MainDesc")

                                dgRow.Cells(0).Tag = .Rows(0)("Fin_OtherCategoryCode")

                                dgRow.Cells(1).Value = .Rows(0)("Description")

                                dgRow.Cells(1).Tag = .Rows(0)("Fin_OtherSubCategoryCode")

                                dgRow.Cells(2).Value = ""

                                dgRow.Cells(2).Tag = ""

                                ' True converts to -1 for the decimal-digits argument, so cell 3
                                ' uses the regional default number of decimals, while False (0)
                                ' shows the other cells with none.
                                dgRow.Cells(3).Value = FormatNumber(TotalValue, True)

                                dgRow.Cells(4).Value = FormatNumber(TotalValue, False)

                                dgRow.Cells(5).Value = FormatNumber(0, False)

                                dgRow.Cells(6).Value = FormatNumber(0, False)

                                dgRow.Cells(7).Value = FormatNumber(0, False)

                                dgRow.Cells(8).Value = FormatNumber(0, False)

                                ' Only the total and its NCI share are non-zero; cells 5 to 8 are
                                ' filled with formatted zeros.
                                dgRow.Cells(9).Value = FormatNumber(NonControllingPart, False)

                            End If

                        End If
                    End With
                End If
            End With

            ' Sets the rate box to 1 even when no row was added; an exception earlier skips this
            ' line.
            txtCurRate.Text = "1"
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Fetches the parent category code and caption together with the sub-category row chosen in
    ''' the lookup, filtered by GroupId; errors leave lDataSet untouched.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef cboSubCategory As FMerge_LookUp, ByRef lDataSet As DataSet) As Boolean
        Try
            Dim sSQL As String

            sSQL = "SELECT Trx_OtherCategory.Fin_OtherCategoryCode, Trx_OtherCategory.Description AS MainDesc, " & _
                "       Fin_OtherSubCategoryCode, Trx_OtherSubCategory.Description FROM Trx_OtherCategory WITH (NOLOCK) INNER JOIN Trx_OtherSubCategory WITH (NOLOCK) ON " & _
            "     Trx_OtherCategory.Fin_OtherCategoryCode = Trx_OtherSubCategory.Fin_OtherCategoryCode WHERE Trx_OtherCategory.GroupCode = @p0 AND " & _
            "      Fin_OtherSubCategoryCode = @p1"

            lDataSet = ExecuteParameterizedDataset(sSQL, GroupId, cboSubCategory.Text("Fin_OtherSubCategoryCode"))
        Catch ex As Exception

        End Try
    End Function

    Private Function ExecuteParameterizedDataset(ByVal sSQL As String, ByVal ParamArray values() As Object) As DataSet
        Dim dSet As New DataSet
        ' A new connection per call is opened and closed by the adapter's Fill and disposed by
        ' Using; exceptions are not caught here and reach the caller's Catch.
        Using cn As New SqlConnection(clsConnection.strConnection)
            Using cmd As New SqlCommand(sSQL, cn)
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.Add("@p" & i, SqlDbType.VarChar).Value = Convert.ToString(values(i))
                Next
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dSet)
                End Using
            End Using
        End Using
        Return dSet
    End Function


End Class
