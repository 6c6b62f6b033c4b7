' Supports a remeasurement screen for an investment in three ways: it configures chart-of-account
' lookups, reads journal totals from the database, and turns screen amounts into journal lines in
' a grid. The form calls the larger gf_IntializeForm overload first. That overload hands the three
' shared lookups to gf_IntializeCommonLookUpForm and gf_IntializeInvestmentLookUp, and each lookup
' configured here is filtered by gCompanyCode and a set of level-one account codes.
' gf_RetrievePostAcqReserveAmt and gf_retrieveAccumulatedImpairmentAmt each resolve a period's
' financial year before running an aggregate query, and each returns a Double. The larger
' gf_Generate_Journal overload computes the holding percentage, lets the smaller overload append
' one row per nonzero amount, and then totals the Debit and Credit columns into two text boxes.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix

Public Class clsReMeasurementGainLossPreSubsi
    Inherits clsData

    Private pclsTrxGoodwillScheduleMain As clsTrxGoodwillScheduleMain
    ''' <summary>
    ''' Chart-of-account helper used by the inner gf_Generate_Journal, which asks it once per call
    ''' for the gRetainedEarning account so the retained-earnings rows can show that account's
    ''' COA_Code and Description.
    ''' </summary>
    Private pclsChartOfAccount As clsCOA_LevelFour

    ''' <summary>
    ''' Both helper objects are created here, so pclsChartOfAccount already exists when
    ''' gf_Generate_Journal dereferences it.
    ''' </summary>
    Public Sub New()
        pclsTrxGoodwillScheduleMain = New clsTrxGoodwillScheduleMain
        pclsChartOfAccount = New clsCOA_LevelFour
    End Sub

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Configures the seven account lookups of the screen. The three shared ones go through
    ''' gf_IntializeCommonLookUpForm; the four others each read ListCOA for gCompanyCode and differ
    ''' only in which COA_LevelOne_Code values they admit. Every lookup gets strConnection, a base
    ''' query, a separate WHERE clause and Description as ReturnValue. An exception stops the
    ''' remaining assignments and is not passed to the caller.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboOtherIncome As FMerge_LookUp, ByRef cboInvestmentAssociates As FMerge_LookUp, _
                                    ByRef cboFairValueGainLoss As FMerge_LookUp, ByRef cboShareOfResult As FMerge_LookUp, _
                                    ByRef cboOCIAccCode As FMerge_LookUp, ByRef cboInvestmentSubsidiary As FMerge_LookUp, _
                                    ByRef cboShareOfTax As FMerge_LookUp) As Boolean
        Try
            Call gf_IntializeCommonLookUpForm(cboOtherIncome, cboInvestmentAssociates, cboInvestmentSubsidiary)

            With cboFairValueGainLoss
                .ConnectionString = strConnection
                ' Level4 is aliased to Description so this lookup exposes the column names
                ' Fin_COA_Code, COA_Code and Description, which gf_Generate_Journal later reads
                ' through Text(...) on the chosen item.
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description " & _
                                "FROM ListCOA " & _
                                "WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & gCompanyCode & "' " & _
                                "AND COA_LevelOne_Code IN ('80', '90')"
                .ReturnValue = "Description"
            End With

            With cboShareOfResult
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description " & _
                                "FROM ListCOA " & _
                                "WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & gCompanyCode & "' " & _
                                "AND COA_LevelOne_Code = '93'"
                .ReturnValue = "Description"
            End With

            With cboOCIAccCode
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description " & _
                                "FROM ListCOA " & _
                                "WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & gCompanyCode & "' " & _
                                "AND COA_LevelOne_Code BETWEEN '60' AND '90'"
                .ReturnValue = "Description"
            End With

            With cboShareOfTax
                .ConnectionString = strConnection
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description " & _
                                "FROM ListCOA " & _
                                "WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & gCompanyCode & "' " & _
                                "AND COA_LevelOne_Code BETWEEN '70' AND '95'"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Public, so it can be called on its own; the larger gf_IntializeForm overload calls it first.
    ''' cboOtherIncome gets its own joined query, and both investment lookups get the identical
    ''' ListCOA query from gf_IntializeInvestmentLookUp.
    ''' </summary>
    Public Function gf_IntializeCommonLookUpForm(ByRef cboOtherIncome As FMerge_LookUp, ByRef cboInvestmentAssociates As FMerge_LookUp, _
                                    ByRef cboInvestmentSubsidiary As FMerge_LookUp) As Boolean
        Try
            With cboOtherIncome
                .ConnectionString = strConnection
                ' Unlike the other lookups, this one reads the level-four table directly and joins
                ' up through levels three, two and one, which makes COA_LevelOne_Code available to
                ' the filter. Description is taken from M_COA_LevelFour so the shown text is the
                ' account's own name and not a parent level's.
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description " & _
                            "FROM M_COA_LevelFour " & _
                            "INNER JOIN M_COA_LevelThree " & _
                            "WITH (NOLOCK) " & _
                            "ON " & _
                            "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                            "     INNER JOIN M_COA_LevelTwo " & _
                            "WITH (NOLOCK) " & _
                            "ON " & _
                            "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                            "     INNER JOIN dbo.M_COA_LevelOne " & _
                            "WITH (NOLOCK) " & _
                            "ON " & _
                            "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' " & _
                                "AND COA_LevelOne_Code IN (80, 90)"
                .ReturnValue = "Description"
            End With

            ' Both investment lookups receive the same query and filter, so the associates and
            ' subsidiary lists offer the same accounts; only the user's selection differs.
            Call gf_IntializeInvestmentLookUp(cboInvestmentAssociates)

            Call gf_IntializeInvestmentLookUp(cboInvestmentSubsidiary)

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Shared setup for an investment lookup: accounts of gCompanyCode whose level-one code is 10,
    ''' 20 or 25, returned by Description. An exception leaves just this one lookup partly
    ''' configured.
    ''' </summary>
    Private Function gf_IntializeInvestmentLookUp(ByRef cboInvestement As FMerge_LookUp) As Boolean
        Try
            With cboInvestement
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description " & _
                                "FROM ListCOA " & _
                                "WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & gCompanyCode & "' " & _
                                "AND COA_LevelOne_Code IN ('10', '20', '25')"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns forex debit minus credit from reversal journals of type
    ''' W_PiecemealAssociatedDisposalDeamed, using 'Data' detail lines for the chosen entity and
    ''' account. blnCurrentYear = False takes journals dated before the start of the year that holds
    ''' sFinPeriodCode, and True takes journals on or after it. Any error is reported and returns 0.
    ''' </summary>
    Public Function gf_RetrievePostAcqReserveAmt(ByRef blnCurrentYear As Boolean, ByRef sFinPeriodCode As String, ByRef cboEntity As FMerge_LookUp, _
                            ByRef sFinCOACode As String) As Double
        ' Despite its name, this holds the start date of the financial year as formatted text. It
        ' stays empty when the period resolves to no year, and that empty value stops the amount
        ' query from being built.
        Dim sPaidYrEndDate As String = ""
        Dim sFinYrCode As String = "0"
        Dim ds As New DataSet
        Dim sSQL As String

        Try
            ' The result is set first so every path that leaves early still returns 0.
            gf_RetrievePostAcqReserveAmt = 0

            ' Resolves the period to its financial year in one statement and returns the year's
            ' StartDate as style 106 text (day, abbreviated month, year). CHAR(25) pads on the
            ' right and LTRIM strips only the left, so the text can keep trailing spaces; the
            ' comparison below reads it back through the same style.
            sSQL = "SELECT LTRIM(CONVERT(CHAR(25), StartDate, 106)), Fin_Year_Code " & _
                        "FROM M_Year " & _
                        "WITH (NOLOCK) WHERE Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period " & _
                                                            "WITH (NOLOCK) WHERE " & _
                                                            "Fin_Period_Code = '" & Replace(sFinPeriodCode, "'", "''") & "')"

            ds = gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The formatted date has no column alias, so it is read by position;
                            ' the year code is read by name.
                            sPaidYrEndDate = IsDBStrNull(.Rows(0).Item(0))
                            sFinYrCode = CStr(.Rows(0).Item("Fin_Year_Code"))
                        End If
                    End With
                End If
            End With

            ' The amount query is built only when a start date was found, because both date
            ' filters below embed that text.
            If sPaidYrEndDate <> "" Then
                ' SUM over no matching rows yields NULL, so the outer ISNULL turns that into 0.
                ' With matches, debits of 300 and credits of 120 return 180. The text ends with
                ' AND, so a date condition must follow.
                sSQL = "SELECT ISNULL(ISNULL(SUM(ISNULL(Forex_Debit,0)),0) - ISNULL(SUM(ISNULL(Forex_Credit,0)),0),0) " & _
                        "FROM Trx_JournalReversal_Main A " & _
                        "WITH (NOLOCK) " & _
                        "INNER JOIN Trx_JournalReversal_Detail B " & _
                        "WITH (NOLOCK) " & _
                        "ON " & _
                        "     A.Fin_ReversalJournalCode = B.Fin_ReversalJournalCode " & _
                        "     INNER JOIN M_Period C " & _
                        "WITH (NOLOCK) " & _
                        "ON C.Fin_Period_Code = A.Fin_Period_Code " & _
                        "WHERE A.GroupCode = '" & gCompanyCode & "' " & _
                        "AND " & _
                        "      A.Fin_ReversalJournalType = 'W_PiecemealAssociatedDisposalDeamed' AND " & _
                        "      B.Fin_ReversalJournalType = 'Data' AND EntityCode = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' " & _
                        "AND " & _
                        "      B.Fin_COA_Code = '" & Replace(sFinCOACode, "'", "''") & "' AND "

                ' Both sides go to style 106 text and back to DATETIME, which drops the time of
                ' day, so a journal posted later on the year's first day still counts as on or
                ' after the start. False keeps journals dated strictly before the start and True
                ' keeps the rest. Each branch again ends with AND for the scope filter below.
                If blnCurrentYear = False Then
                    sSQL = sSQL & "CONVERT(DATETIME, CONVERT(CHAR(25), JournalDate, 106)) < CONVERT(DATETIME, CONVERT(CHAR(25), '" & sPaidYrEndDate & "', 106)) AND "
                Else
                    sSQL = sSQL & "CONVERT(DATETIME, CONVERT(CHAR(25), JournalDate, 106)) >= CONVERT(DATETIME, CONVERT(CHAR(25), '" & sPaidYrEndDate & "', 106)) AND "
                End If

                ' gTransactionYearType picks the scope. Year limits the query to the resolved
                ' financial year, Quarter adds gCurrentQuarter within that year, and any other
                ' value limits it to the single period passed in. Every branch appends exactly one
                ' condition, which closes the trailing AND left by the date filter.
                If gTransactionYearType = "Year" Then
                    sSQL = sSQL & "Fin_Year_Code = '" & sFinYrCode & "'"
                ElseIf gTransactionYearType = "Quarter" Then
                    sSQL = sSQL & "Fin_Quater_Code = '" & gCurrentQuarter & "' AND Fin_Year_Code = '" & sFinYrCode & "'"
                Else
                    sSQL = sSQL & "C.Fin_Period_Code = '" & Replace(sFinPeriodCode, "'", "''") & "'"
                End If
            End If

            ' The year lookup's DataSet is disposed before the variable is reused for the amount
            ' query.
            ds.Dispose()
            ds = gf_ExecuteDataset(sSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Only the first cell of the first row is read, since the query returns a
                        ' single aggregated value.
                        If .Rows.Count > 0 Then gf_RetrievePostAcqReserveAmt = IsDBNumberNull(.Rows(0).Item(0))
                    End With
                End If
            End With

        Catch ex As Exception
            ' The exception goes to the shared handler with True, and the result is forced back to
            ' 0 so the caller still receives a number.
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrievePostAcqReserveAmt = 0
        End Try
    End Function

    ''' <summary>
    ''' Returns a credit balance as a positive number: forex debit minus credit, times -1. It covers
    ''' 'J' journals for the subgroup and aggregate entity on one account, up to and including the
    ''' period, and leaves out the given aggregate code. Example: 100 debit and 600 credit give 500.
    ''' Errors are reported and return 0.
    ''' </summary>
    Public Function gf_retrieveAccumulatedImpairmentAmt(ByRef sFinPeriodCode As String, ByRef cboEntity As FMerge_LookUp, _
                            ByRef sSubGroupCode As String, ByRef sFinCOACode As String, ByRef sAggregateCode As String) As Double
        Dim sFinYrCode As String = "0"
        Dim ds As New DataSet
        Dim sSQL As String
        Dim strAggrCode As String

        Try
            gf_retrieveAccumulatedImpairmentAmt = 0

            sSQL = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) WHERE Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period " & _
                                                                                "WITH (NOLOCK) WHERE " & _
                                                                                "Fin_Period_Code = '" & Replace(sFinPeriodCode, "'", "''") & "')"

            ds = gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinYrCode = CStr(.Rows(0).Item("Fin_Year_Code"))
                        End If
                    End With
                End If
            End With

            ' The aggregate code to exclude is copied and has its single quotes doubled so it can
            ' sit inside the literal of the <> filter.
            strAggrCode = sAggregateCode
            strAggrCode = strAggrCode.Replace("'", "''")

            ' Each journal is joined to the M_Period row of the same GroupCode whose StartDate to
            ' EndDate range contains JournalDate, so the period filter works from the journal's
            ' date. Fin_Period_Code <= compares codes by sort order, so it picks earlier periods
            ' only if period codes sort in calendar order. The ISNULL wrapping gives 0 when
            ' nothing matches.
            sSQL = "SELECT ISNULL(ISNULL(SUM(ISNULL(Forex_Debit,0)),0) - ISNULL(SUM(ISNULL(Forex_Credit,0)),0),0) * -1 " & _
                        "FROM Trx_Journal_Main A " & _
                        "WITH (NOLOCK) " & _
                        "INNER JOIN Trx_Journal_Details B " & _
                        "WITH (NOLOCK) " & _
                        "ON A.Fin_JournalCode = B.Fin_JournalCode " & _
                        "     INNER JOIN M_Period C " & _
                        "WITH (NOLOCK) " & _
                        "ON A.GroupCode = C.GroupCode And JournalDate >= StartDate And JournalDate <= EndDate " & _
                        "WHERE A.GroupCode = '" & gCompanyCode & "' " & _
                        "AND SubGroupCode = '" & Replace(sSubGroupCode, "'", "''") & "' " & _
                        "AND " & _
                        "      AggregateEntityCode = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' AND " & _
                        "JournalType = 'J' AND " & _
                        "      Fin_Period_Code <= '" & Replace(sFinPeriodCode, "'", "''") & "' AND Fin_COA_Code = '" & Replace(sFinCOACode, "'", "''") & "' AND " & _
                        "      AggregateCode <> '" & strAggrCode & "'"

            ds = gf_ExecuteDataset(sSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' The single aggregated value, already sign-flipped by the query, becomes
                        ' the result.
                        If .Rows.Count > 0 Then gf_retrieveAccumulatedImpairmentAmt = IsDBNumberNull(.Rows(0).Item(0))
                    End With
                End If
            End With

        Catch ex As Exception
            ' Same handling as the post-acquisition query: the error is reported and 0 is
            ' returned.
            gclsError.gf_ErrorHandler(ex, True)
            gf_retrieveAccumulatedImpairmentAmt = 0
        End Try
    End Function

    ''' <summary>
    ''' Builds the journal. It derives the holding percentage and hands it back through the ByRef
    ''' numPercentage argument. It then lets the smaller overload append rows to dgResult and writes
    ''' the column totals into numDebit and numCredit. The smaller overload adds rows without
    ''' clearing the grid, so any rows already present are counted in the totals as well.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef numPercentage As Double, _
                                        ByRef numTotalSharePurchase As FMerge_NumberBox, _
                                        ByRef numTotalShareIssue As FMerge_NumberBox, _
                                        ByRef dgResult As FMerge_DataGridViewEntry, _
                                        ByRef numResultFVTPLCompBF As FMerge_TextBox, _
                                        ByRef cboOtherIncome As FMerge_LookUp, _
                                        ByRef numResultFVTPLCompCurYear As FMerge_TextBox, _
                                        ByRef cboFairValueGainLoss As FMerge_LookUp, _
                                        ByRef numResultFVReserveCompLvl As FMerge_TextBox, _
                                        ByRef cboOCIAccCode As FMerge_LookUp, _
                                        ByRef numResultPostAcqReserve As FMerge_TextBox, _
                                        ByRef numResultPostAcqReserveCurYr As FMerge_TextBox, _
                                        ByRef cboShareOfResult As FMerge_LookUp, _
                                        ByRef numResultImpairmentGoodwill As FMerge_TextBox, _
                                        ByRef cboAccImpairment As FMerge_LookUp, _
                                        ByRef numResultTotalRemeasurementCompany As FMerge_TextBox, _
                                        ByRef numRecognisedCompLvl As FMerge_NumberBox, _
                                        ByRef numAdjRemeasurementBeforeOCIGrp As FMerge_NumberBox, _
                                        ByRef numResultOtherCI As FMerge_TextBox, _
                                        ByRef numDebit As FMerge_TextBox, _
                                        ByRef numCredit As FMerge_TextBox, _
                                        ByRef cboInvestmentSubsidiary As FMerge_LookUp, _
                                        ByRef numCurrentYrShareOfResult As Double, _
                                        ByRef numCurrentYrShareOfTax As Double) As Boolean
        Dim i As Integer

        Try
            ' Reset first so that an exception in the division leaves the caller with 0 rather
            ' than an earlier percentage.
            numPercentage = 0

            ' Fraction of issued shares held: for example, 250 purchased of 1000 issued gives
            ' 0.25. The sign is discarded next, so -250 also gives 0.25.
            numPercentage = IsDBNumberNull(numTotalSharePurchase.Text) / numTotalShareIssue.Text

            If numPercentage < 0 Then numPercentage = numPercentage * -1

            ' Passes on every argument except the share boxes, the percentage and the two total
            ' boxes, which only this overload uses.
            Call gf_Generate_Journal(dgResult, _
                                        numResultFVTPLCompBF, _
                                        cboOtherIncome, _
                                        numResultFVTPLCompCurYear, _
                                        cboFairValueGainLoss, _
                                        numResultFVReserveCompLvl, _
                                        cboOCIAccCode, _
                                        numResultPostAcqReserve, _
                                        numResultPostAcqReserveCurYr, _
                                        cboShareOfResult, _
                                        numResultImpairmentGoodwill, _
                                        cboAccImpairment, _
                                        numResultTotalRemeasurementCompany, _
                                        numRecognisedCompLvl, _
                                        numAdjRemeasurementBeforeOCIGrp, _
                                        numResultOtherCI, _
                                        cboInvestmentSubsidiary, _
                                        numCurrentYrShareOfResult, _
                                        numCurrentYrShareOfTax)

            numDebit.TextAlign = HorizontalAlignment.Right
            numCredit.TextAlign = HorizontalAlignment.Right

            ' Both totals start at 0 and are accumulated as text, with each step converted through
            ' CDbl.
            numDebit.Text = CStr(0)
            numCredit.Text = CStr(0)

            ' Sums the Debit and Credit cells of every row in the grid, old or new. CDbl reads the
            ' culture-formatted strings the inner overload wrote, including group separators.
            For i = 0 To dgResult.RowCount - 1
                numDebit.Text = CStr(CDbl(numDebit.Text) + CDbl(dgResult.Rows(i).Cells("Debit").Value))
                numCredit.Text = CStr(CDbl(numCredit.Text) + CDbl(dgResult.Rows(i).Cells("Credit").Value))
            Next

            ' FormatNumber's second argument is the number of decimals, and False converts to 0,
            ' so the totals show as whole numbers with regional digit grouping. True, used
            ' elsewhere, converts to -1, the regional default.
            numDebit.Text = CStr(FormatNumber(numDebit.Text, False))
            numCredit.Text = CStr(FormatNumber(numCredit.Text, False))

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Appends one grid row for each nonzero screen amount, in a fixed order. Each row names an
    ''' account and places the amount in cell 5 or cell 6 according to its sign. Lookup-based rows
    ''' show the chosen item's COA_Code and Description and keep its Fin_COA_Code in the Tags of
    ''' cells 0 and 1. Retained-earnings rows use gRetainedEarning instead. Cell 4 is always 1, so
    ''' cells 2 and 3 repeat cells 5 and 6. A zero amount adds no row, so one call adds between none
    ''' and eleven rows.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgResult As FMerge_DataGridViewEntry, _
                                        ByRef numResultFVTPLCompBF As FMerge_TextBox, _
                                        ByRef cboOtherIncome As FMerge_LookUp, _
                                        ByRef numResultFVTPLCompCurYear As FMerge_TextBox, _
                                        ByRef cboFairValueGainLoss As FMerge_LookUp, _
                                        ByRef numResultFVReserveCompLvl As FMerge_TextBox, _
                                        ByRef cboOCIAccCode As FMerge_LookUp, _
                                        ByRef numResultPostAcqReserve As FMerge_TextBox, _
                                        ByRef numResultPostAcqReserveCurYr As FMerge_TextBox, _
                                        ByRef cboShareOfResult As FMerge_LookUp, _
                                        ByRef numResultImpairmentGoodwill As FMerge_TextBox, _
                                        ByRef cboAccImpairment As FMerge_LookUp, _
                                        ByRef numResultTotalRemeasurementCompany As FMerge_TextBox, _
                                        ByRef numRecognisedCompLvl As FMerge_NumberBox, _
                                        ByRef numAdjRemeasurementBeforeOCIGrp As FMerge_NumberBox, _
                                        ByRef numResultOtherCI As FMerge_TextBox, _
                                        ByRef cboInvestmentSubsidiary As FMerge_LookUp, _
                                        ByRef numCurrentYrShareOfResult As Double, _
                                        ByRef numCurrentYrShareOfTax As Double) As Boolean
        Dim ds As New DataSet
        Dim numCalculation As Double
        Dim objRow As DataGridViewRow
        Dim objRow2 As DataGridViewRow
        Dim objRow3 As DataGridViewRow
        Dim objRow4 As DataGridViewRow
        Dim objRow5 As DataGridViewRow
        Dim objRow6 As DataGridViewRow
        Dim objRow7 As DataGridViewRow
        Dim objRow8 As DataGridViewRow
        Dim objRow9 As DataGridViewRow
        Dim objRow10 As DataGridViewRow
        Dim objRow11 As DataGridViewRow

        Try
            ' The retained-earnings account is fetched once and reused by the four rows that post
            ' to it. If no record comes back, those rows keep empty code and description cells but
            ' still carry gRetainedEarning in their Tags.
            ds = pclsChartOfAccount.gf_RetrieveRecord(gRetainedEarning, "All")
            numCalculation = 0

            ' The value IsDBNumberNull gives for the screen text decides the row; exactly 0 skips
            ' it.
            numCalculation = IsDBNumberNull(numResultFVTPLCompBF.Text)

            If numCalculation <> 0 Then
                dgResult.Rows.Add(1)
                ' Rows.Add(1) appends at the end, so the new row is fetched by RowCount - 1
                ' straight away.
                objRow = dgResult.Rows(dgResult.RowCount - 1)

                With objRow
                    If ds.Tables.Count > 0 Then
                        If ds.Tables(0).Rows.Count > 0 Then
                            .Cells(0).Value = ds.Tables(0).Rows(0).Item("COA_Code")
                            .Cells(1).Value = ds.Tables(0).Rows(0).Item("Description")
                        End If
                    End If

                    .Cells(0).Tag = gRetainedEarning
                    .Cells(1).Tag = gRetainedEarning

                    ' For this row, a positive amount goes to cell 5 and a negative one to cell 6
                    ' as its absolute value; for example, -750 gives 0 in cell 5 and 750 in cell
                    ' 6.
                    If numCalculation > 0 Then
                        .Cells(5).Value = FormatNumber(numCalculation, True)
                        .Cells(6).Value = FormatNumber(0, True)
                    Else
                        .Cells(5).Value = FormatNumber(0, True)
                        .Cells(6).Value = FormatNumber(numCalculation * -1, True)
                    End If

                    ' With cell 4 fixed at 1, cells 2 and 3 equal cells 5 and 6. The first pass
                    ' formats with the regional default decimals. Each cell is then read back with
                    ' CDbl, rounded by Math.Round, which rounds halves to even, and formatted with
                    ' no decimals. So 1234.567 becomes 1,234.57 and then 1,235, while 2.50 becomes
                    ' 2.
                    .Cells(4).Value = FormatNumber(1, True)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                    .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), False)
                    .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                End With
            End If

            'FVTPLCurrentYear
            numCalculation = 0

            ' The current-year fair value movement posts to the cboFairValueGainLoss account,
            ' positive to cell 5 as in the row above.
            numCalculation = IsDBNumberNull(numResultFVTPLCompCurYear.Text)

            If numCalculation <> 0 Then
                dgResult.Rows.Add(1)
                objRow2 = dgResult.Rows(dgResult.RowCount - 1)

                With objRow2
                    .Cells(0).Value = cboFairValueGainLoss.Text("COA_Code")
                    .Cells(1).Value = cboFairValueGainLoss.Text("Description")
                    ' The lookup's Fin_COA_Code is stored in both Tags while cells 0 and 1 show
                    ' its code and name; every lookup-based row below repeats this pattern.
                    .Cells(0).Tag = cboFairValueGainLoss.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboFairValueGainLoss.Text("Fin_COA_Code")

                    If numCalculation > 0 Then
                        .Cells(5).Value = FormatNumber(numCalculation, True)
                        .Cells(6).Value = FormatNumber(0, True)
                    Else
                        .Cells(5).Value = FormatNumber(0, True)
                        .Cells(6).Value = FormatNumber(numCalculation * -1, True)
                    End If

                    .Cells(4).Value = FormatNumber(1, True)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                    .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), False)
                    .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                End With
            End If

            'FVReserveCurrentYear
            numCalculation = 0

            ' The fair value reserve at company level posts to the cboOCIAccCode account, positive
            ' to cell 5.
            numCalculation = IsDBNumberNull(numResultFVReserveCompLvl.Text)

            If numCalculation <> 0 Then
                dgResult.Rows.Add(1)
                objRow3 = dgResult.Rows(dgResult.RowCount - 1)

                With objRow3
                    .Cells(0).Value = cboOCIAccCode.Text("COA_Code")
                    .Cells(1).Value = cboOCIAccCode.Text("Description")
                    .Cells(0).Tag = cboOCIAccCode.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboOCIAccCode.Text("Fin_COA_Code")

                    If numCalculation > 0 Then
                        .Cells(5).Value = FormatNumber(numCalculation, True)
                        .Cells(6).Value = FormatNumber(0, True)
                    Else
                        .Cells(5).Value = FormatNumber(0, True)
                        .Cells(6).Value = FormatNumber(numCalculation * -1, True)
                    End If

                    .Cells(4).Value = FormatNumber(1, True)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                    .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), False)
                    .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                End With
            End If

            'PostAcqReserve1
            numCalculation = 0

            ' The post-acquisition reserve brought forward posts to retained earnings.
            numCalculation = IsDBNumberNull(numResultPostAcqReserve.Text)

            If numCalculation <> 0 Then
                dgResult.Rows.Add(1)
                objRow4 = dgResult.Rows(dgResult.RowCount - 1)

                With objRow4
                    If ds.Tables.Count > 0 Then
                        If ds.Tables(0).Rows.Count > 0 Then
                            .Cells(0).Value = ds.Tables(0).Rows(0).Item("COA_Code")
                            .Cells(1).Value = ds.Tables(0).Rows(0).Item("Description")
                        End If
                    End If

                    .Cells(0).Tag = gRetainedEarning
                    .Cells(1).Tag = gRetainedEarning

                    ' The sign rule is reversed here: a positive reserve goes to cell 6 and a
                    ' negative one to cell 5 as its absolute value.
                    If numCalculation > 0 Then
                        .Cells(5).Value = FormatNumber(0, True)
                        .Cells(6).Value = FormatNumber(numCalculation, True)
                    Else
                        .Cells(5).Value = FormatNumber(numCalculation * -1, True)
                        .Cells(6).Value = FormatNumber(0, True)
                    End If

                    .Cells(4).Value = FormatNumber(1, True)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                    .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), False)
                    .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                End With
            End If

            'PostAcqReserve2
            numCalculation = 0

            numCalculation = IsDBNumberNull(numResultPostAcqReserveCurYr.Text)
            ' The current-year share of result and share of tax passed in are added to the
            ' screen's current-year reserve, so this row can exist even when that box is 0.
            numCalculation = numCalculation + numCurrentYrShareOfResult + numCurrentYrShareOfTax

            If numCalculation <> 0 Then
                dgResult.Rows.Add(1)
                objRow5 = dgResult.Rows(dgResult.RowCount - 1)

                With objRow5
                    If ds.Tables.Count > 0 Then
                        If ds.Tables(0).Rows.Count > 0 Then
                            .Cells(0).Value = ds.Tables(0).Rows(0).Item("COA_Code")
                            .Cells(1).Value = ds.Tables(0).Rows(0).Item("Description")
                        End If
                    End If

                    .Cells(0).Tag = gRetainedEarning
                    .Cells(1).Tag = gRetainedEarning

                    If numCalculation > 0 Then
                        .Cells(5).Value = FormatNumber(0, True)
                        .Cells(6).Value = FormatNumber(numCalculation, True)
                    Else
                        .Cells(5).Value = FormatNumber(numCalculation * -1, True)
                        .Cells(6).Value = FormatNumber(0, True)
                    End If

                    .Cells(4).Value = FormatNumber(1, True)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                    .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), False)
                    .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                End With
            End If

            numCalculation = 0

            ' Offsets the share amounts on the cboShareOfResult account. With a result of 80, tax
            ' of 20 and a zero current-year reserve, the retained-earnings row above holds 100 in
            ' cell 6, and this row gets -100, which lands as 100 in cell 5, so the two balance.
            numCalculation = (numCurrentYrShareOfResult + numCurrentYrShareOfTax) * -1

            If numCalculation <> 0 Then
                dgResult.Rows.Add(1)
                objRow8 = dgResult.Rows(dgResult.RowCount - 1)

                With objRow8
                    .Cells(0).Value = cboShareOfResult.Text("COA_Code")
                    .Cells(1).Value = cboShareOfResult.Text("Description")
                    .Cells(0).Tag = cboShareOfResult.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboShareOfResult.Text("Fin_COA_Code")

                    If numCalculation > 0 Then
                        .Cells(5).Value = FormatNumber(0, True)
                        .Cells(6).Value = FormatNumber(numCalculation, True)
                    Else
                        .Cells(5).Value = FormatNumber(numCalculation * -1, True)
                        .Cells(6).Value = FormatNumber(0, True)
                    End If

                    .Cells(4).Value = FormatNumber(1, True)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                    .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), False)
                    .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                End With
            End If

            'ImpairmentOFGoodwill
            numCalculation = 0

            ' Goodwill impairment posts to the cboAccImpairment account, positive to cell 5.
            numCalculation = IsDBNumberNull(numResultImpairmentGoodwill.Text)

            If numCalculation <> 0 Then
                dgResult.Rows.Add(1)
                objRow9 = dgResult.Rows(dgResult.RowCount - 1)

                With objRow9
                    .Cells(0).Value = cboAccImpairment.Text("COA_Code")
                    .Cells(1).Value = cboAccImpairment.Text("Description")
                    .Cells(0).Tag = cboAccImpairment.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboAccImpairment.Text("Fin_COA_Code")

                    If numCalculation > 0 Then
                        .Cells(5).Value = FormatNumber(numCalculation, True)
                        .Cells(6).Value = FormatNumber(0, True)
                    Else
                        .Cells(5).Value = FormatNumber(0, True)
                        .Cells(6).Value = FormatNumber(numCalculation * -1, True)
                    End If

                    .Cells(4).Value = FormatNumber(1, True)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                    .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), False)
                    .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                End With
            End If

            'TotalRemeasurementOfAssOrJv
            numCalculation = 0

            ' Only the part not already recognised at company level is posted. A total of 900 with
            ' 400 recognised gives 500 in cell 5 on the cboInvestmentSubsidiary account, while 400
            ' against 900 gives 500 in cell 6.
            numCalculation = IsDBNumberNull(numResultTotalRemeasurementCompany.Text) - _
                                IsDBNumberNull(numRecognisedCompLvl.Text)

            If numCalculation <> 0 Then
                dgResult.Rows.Add(1)
                objRow6 = dgResult.Rows(dgResult.RowCount - 1)

                With objRow6
                    .Cells(0).Value = cboInvestmentSubsidiary.Text("COA_Code")
                    .Cells(1).Value = cboInvestmentSubsidiary.Text("Description")
                    .Cells(0).Tag = cboInvestmentSubsidiary.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboInvestmentSubsidiary.Text("Fin_COA_Code")

                    If numCalculation > 0 Then
                        .Cells(5).Value = FormatNumber(numCalculation, True)
                        .Cells(6).Value = FormatNumber(0, True)
                    Else
                        .Cells(5).Value = FormatNumber(0, True)
                        .Cells(6).Value = FormatNumber(numCalculation * -1, True)
                    End If

                    .Cells(4).Value = FormatNumber(1, True)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                    .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), False)
                    .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                End With
            End If

            'EventuallyReclassToPl
            numCalculation = 0

            ' The adjustment before OCI at group level posts to the cboOtherIncome account with
            ' the reversed rule, positive to cell 6.
            numCalculation = IsDBNumberNull(numAdjRemeasurementBeforeOCIGrp.Text)

            If numCalculation <> 0 Then
                dgResult.Rows.Add(1)
                objRow7 = dgResult.Rows(dgResult.RowCount - 1)

                With objRow7
                    .Cells(0).Value = cboOtherIncome.Text("COA_Code")
                    .Cells(1).Value = cboOtherIncome.Text("Description")
                    .Cells(0).Tag = cboOtherIncome.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboOtherIncome.Text("Fin_COA_Code")

                    If numCalculation > 0 Then
                        .Cells(5).Value = FormatNumber(0, True)
                        .Cells(6).Value = FormatNumber(numCalculation, True)
                    Else
                        .Cells(5).Value = FormatNumber(numCalculation * -1, True)
                        .Cells(6).Value = FormatNumber(0, True)
                    End If

                    .Cells(4).Value = FormatNumber(1, True)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                    .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), False)
                    .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                End With
            End If

            'OtherCI
            numCalculation = 0

            ' Other comprehensive income produces a pair of rows with the same amount on opposite
            ' sides. The cboOtherIncome row takes a positive amount in cell 6, and the
            ' retained-earnings row added after it takes it in cell 5, so 300 gives 300 in each.
            numCalculation = IsDBNumberNull(numResultOtherCI.Text)

            If numCalculation <> 0 Then
                dgResult.Rows.Add(1)
                objRow10 = dgResult.Rows(dgResult.RowCount - 1)

                With objRow10
                    .Cells(0).Value = cboOtherIncome.Text("COA_Code")
                    .Cells(1).Value = cboOtherIncome.Text("Description")
                    .Cells(0).Tag = cboOtherIncome.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboOtherIncome.Text("Fin_COA_Code")

                    If numCalculation > 0 Then
                        .Cells(5).Value = FormatNumber(0, True)
                        .Cells(6).Value = FormatNumber(numCalculation, True)
                    Else
                        .Cells(5).Value = FormatNumber(numCalculation * -1, True)
                        .Cells(6).Value = FormatNumber(0, True)
                    End If

                    .Cells(4).Value = FormatNumber(1, True)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                    .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), False)
                    .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                End With

                ' The second row of the pair is added only inside this branch, so it always
                ' follows its cboOtherIncome partner.
                dgResult.Rows.Add(1)
                objRow11 = dgResult.Rows(dgResult.RowCount - 1)

                With objRow11
                    If ds.Tables.Count > 0 Then
                        If ds.Tables(0).Rows.Count > 0 Then
                            .Cells(0).Value = ds.Tables(0).Rows(0).Item("COA_Code")
                            .Cells(1).Value = ds.Tables(0).Rows(0).Item("Description")
                        End If
                    End If

                    .Cells(0).Tag = gRetainedEarning
                    .Cells(1).Tag = gRetainedEarning

                    ' This is the opposite of the partner row's rule, so the pair balances.
                    If numCalculation > 0 Then
                        .Cells(5).Value = FormatNumber(numCalculation, True)
                        .Cells(6).Value = FormatNumber(0, True)
                    Else
                        .Cells(5).Value = FormatNumber(0, True)
                        .Cells(6).Value = FormatNumber(numCalculation * -1, True)
                    End If

                    .Cells(4).Value = FormatNumber(1, True)
                    .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                    .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                    .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), False)
                    .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), False)
                    .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                    .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                End With
            End If

        Catch ex As Exception

        End Try
    End Function
End Class
