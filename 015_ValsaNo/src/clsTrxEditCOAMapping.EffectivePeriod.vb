' Works out which fiscal period or quarter should be the default effective period for an entity,
' given the period chosen in another lookup. It reads the chosen period's end date, the end of its
' quarter and its year code. It then looks for the entity's new-acquisition imports, its
' opening-associate imports, and its trial-balance and opening-associate imports in the last
' period of the group's earliest fiscal year. The first period or quarter of the current fiscal
' year is the starting choice. A found import period replaces it only when it ends later and meets
' the year and end-date rules. Every lookup is a SQL string run in turn through
' clsConnection.gf_ExecuteDataset, and the chosen code is written back into the effective-period
' lookup at the end.
Imports FMergeBusiness
Imports RalviRel
Imports DrateTix
Imports FMergeControl
Imports Microsoft.Office.Interop

Partial Public Class clsTrxEditCOAMapping
    Inherits clsData

#Region "gf_IntializeEffectivePeriod - Return Effective Period based on initial buying date"
    ''' <summary>
    ''' The ByRef controls are used in place: txtEffectiveYear receives the current year, cboPeriod
    ''' supplies the chosen period code, and cboEffectivePeriod receives the result.
    ''' pTransactionYearType selects quarter-level or period-level logic. With any other value, the
    ''' queries still run but nothing is written to the effective-period lookup after the initial
    ''' gf_IntializeForm call.
    ''' </summary>
    Public Function gf_IntializeEffectivePeriod(ByRef txtEffectiveYear As FMerge_TextBox, ByRef cboEffectivePeriod As FMerge_LookUp, ByRef lblEffectivePeriod As Label, ByRef sEntityCode As String, ByRef cboPeriod As FMerge_LookUp) As Boolean

        ' Any exception is caught by the empty Catch below, so the method stops without setting
        ' the effective period and reports nothing. This includes an InvalidCastException from
        ' CDate on an empty date string, which happens when a lookup returned no row.
        Try
            ' The effective-period lookup and its label go through
            ' pclsConvertingRuleSetup.gf_IntializeForm before anything is computed, so whatever
            ' that call does to them happens before the result is written at the end.
            pclsConvertingRuleSetup.gf_IntializeForm(cboEffectivePeriod, lblEffectivePeriod, True, "")
            Dim sFinPeriodCode As String
            Dim sEndDateFromBuyingQuarter, sEndDateFromBuyingPeriod As String
            Dim sStartFinPeriodCode, sGetMaxEndDate As String
            Dim strSQLQuery As String
            Dim sCurrentYear As String

            ' The displayed effective year is CurrentYear, the same value that later picks the
            ' fiscal year whose first period or quarter becomes the default choice.
            txtEffectiveYear.Text = CurrentYear
            strSQLQuery = ""
            sFinPeriodCode = ""
            sEndDateFromBuyingPeriod = ""
            sEndDateFromBuyingQuarter = ""
            sCurrentYear = ""
            ' This one DataSet variable is reassigned by every query. Each read block checks for a
            ' table with at least one row and reads only row 0, so a value stays an empty string
            ' when its query returns nothing.
            Dim dsPeriod As New DataSet
            Dim strFiscalYear As String

            strFiscalYear = CurrentYear
            ' Single quotes are doubled so the year can sit inside a quoted SQL literal in the
            ' default-period queries; a value containing one quote ends up with two.
            strFiscalYear = strFiscalYear.Replace("'", "''")

            sStartFinPeriodCode = ""
            sGetMaxEndDate = ""
            ' The chosen period code is read from the Fin_Period_Code column of the period lookup.
            ' Every query that depends on the chosen period is keyed on this code.
            sFinPeriodCode = cboPeriod.Text("Fin_Period_Code")

            'If there are purchasing that happen in current year then need to check maximum end date
            strSQLQuery = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), EndDate, 106))) FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Period_Code = '" & Replace(sFinPeriodCode, "'", "''") & "'"

            ' Style 106 renders the end date as day, short month name and four-digit year,
            ' trimmed. The decision logic turns these strings back into dates with CDate. In
            ' Period mode, this end date is the upper bound for every candidate.
            dsPeriod = clsConnection.gf_ExecuteDataset(strSQLQuery)

            With dsPeriod
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sEndDateFromBuyingPeriod = .Rows(0)(0)
                        End If
                    End With 'Table
                End If 'Datasets
            End With 'Datasets
            ' This is the latest end date among all periods sharing the chosen period's quarter
            ' code and year code, i.e. the end of the chosen quarter. In Quarter mode it is the
            ' upper bound for every candidate.
            strSQLQuery = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), MAX(EndDate), 106))) FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " & _
            "      Fin_Quater_Code = (SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK) " & _
            "                         WHERE Fin_Period_Code = '" & Replace(sFinPeriodCode, "'", "''") & "') AND " & _
            "      Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
            "                       WHERE Fin_Period_Code = '" & Replace(sFinPeriodCode, "'", "''") & "')"

            dsPeriod = clsConnection.gf_ExecuteDataset(strSQLQuery)
            With dsPeriod
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sEndDateFromBuyingQuarter = .Rows(0)(0)
                        End If
                    End With 'Table
                End If 'Datasets
            End With 'Datasets

            ' sCurrentYear is the year code of the chosen period, not CurrentYear. A candidate
            ' import period is accepted only when its own year code equals this value.
            strSQLQuery = "SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Period_Code = '" & Replace(sFinPeriodCode, "'", "''") & "'"

            dsPeriod = clsConnection.gf_ExecuteDataset(strSQLQuery)

            With dsPeriod
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sCurrentYear = .Rows(0)("Fin_Year_Code")
                        End If
                    End With 'Table
                End If 'Datasets
            End With 'Datasets

            'Check whether There is a buying that happen in current year or not [Period]
            Dim bNewAcqPeriod, bOpenAssPeriod As Boolean
            Dim strNewAcqPeriodCode, strNewAcqQuarterCode, strNewAcqYearCode, strNewAcqEndDate, strNewAcqFinalEndDate As String
            Dim strOpenAssPeriodCode, strOpenAssQuarterCode, strOpenAssYearCode, strOpenAssEndDate, strOpenAssFinalEndDate As String
            ' Each group of flag and strings is reset before its lookup, so a False flag and empty
            ' strings mean that no import of that kind was found.
            bNewAcqPeriod = False
            strNewAcqPeriodCode = ""
            strNewAcqQuarterCode = ""
            strNewAcqYearCode = ""
            strNewAcqEndDate = ""
            strNewAcqFinalEndDate = ""
            ' Finds the entity's pre-acquisition imports of type NewAcq, with their quarter and
            ' year codes from the period and year tables. Only the first returned row is read,
            ' even if several imported periods exist.
            strSQLQuery = "SELECT DISTINCT A.Fin_Period_Code, Fin_Quater_Code, C.Fin_Year_Code " & _
                          "FROM Trx_PreAcq_TBImport A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                          "     A.Fin_Period_Code = B.Fin_Period_Code " & _
                          "     INNER JOIN M_Year C WITH (NOLOCK) ON B.Fin_Year_Code = C.Fin_Year_Code " & _
                          "WHERE A.GroupCode = '" & GroupId & "' AND EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND " & _
                          "      PreAcqType = 'NewAcq'"

            dsPeriod = clsConnection.gf_ExecuteDataset(strSQLQuery)

            With dsPeriod
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            bNewAcqPeriod = True
                            strNewAcqPeriodCode = .Rows(0)("Fin_Period_Code")
                            strNewAcqQuarterCode = .Rows(0)("Fin_Quater_Code")
                            strNewAcqYearCode = .Rows(0)("Fin_Year_Code")
                        End If
                    End With 'Table
                End If 'Datasets
            End With

            ' The two end dates are fetched only when a NewAcq import exists. The decision logic
            ' reads them only inside branches that require bNewAcqPeriod to be True.
            If bNewAcqPeriod = True Then
                ' The end date of the acquisition period itself is compared in Period mode.
                strSQLQuery = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), EndDate, 106))) FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Period_Code = '" & strNewAcqPeriodCode & "'"

                dsPeriod = clsConnection.gf_ExecuteDataset(strSQLQuery)

                With dsPeriod
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                strNewAcqEndDate = .Rows(0)(0)
                            End If
                        End With 'Table
                    End If 'Datasets
                End With

                ' The end of the acquisition period's quarter, taken as the latest period end with
                ' the same quarter and year codes, is compared in Quarter mode.
                strSQLQuery = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), MAX(EndDate), 106))) FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Quater_Code = '" & strNewAcqQuarterCode & "' AND " & _
                                "      Fin_Year_Code = '" & strNewAcqYearCode & "' "

                dsPeriod = clsConnection.gf_ExecuteDataset(strSQLQuery)

                With dsPeriod
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                strNewAcqFinalEndDate = .Rows(0)(0)
                            End If
                        End With 'Table
                    End If 'Datasets
                End With
            End If
            bOpenAssPeriod = False
            strOpenAssPeriodCode = ""
            strOpenAssQuarterCode = ""
            strOpenAssYearCode = ""
            strOpenAssEndDate = ""
            strOpenAssFinalEndDate = ""
            ' Runs the same lookup for the entity's opening-associate imports, but leaves out rows
            ' in the group's earliest fiscal year (the M_Year row with the lowest StartDate). That
            ' year is checked separately below, through its last period.
            strSQLQuery = "SELECT DISTINCT A.Fin_Period_Code, Fin_Quater_Code, C.Fin_Year_Code " & _
                          "FROM Trx_Associate_TBImport A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                          "     A.Fin_Period_Code = B.Fin_Period_Code " & _
                          "     INNER JOIN M_Year C WITH (NOLOCK) ON B.Fin_Year_Code = C.Fin_Year_Code " & _
                          "WHERE A.GroupCode = '" & GroupId & "' AND EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND " & _
                          "      AssociateType = 'OpenAss' AND " & _
                          "      C.Fin_Year_Code <> (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                          "                          WHERE GroupCode = '" & GroupId & "' AND " & _
                          "                                StartDate = (SELECT MIN(StartDate) FROM M_Year WITH (NOLOCK) " & _
                          "                                             WHERE GroupCode = '" & GroupId & "'))"

            dsPeriod = clsConnection.gf_ExecuteDataset(strSQLQuery)

            With dsPeriod
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            bOpenAssPeriod = True
                            strOpenAssPeriodCode = .Rows(0)("Fin_Period_Code")
                            strOpenAssQuarterCode = .Rows(0)("Fin_Quater_Code")
                            strOpenAssYearCode = .Rows(0)("Fin_Year_Code")
                        End If
                    End With 'Table
                End If 'Datasets
            End With

            ' Mirrors the NewAcq block: the period end date and the quarter end date are read only
            ' when an opening-associate import was found.
            If bOpenAssPeriod = True Then
                strSQLQuery = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), EndDate, 106))) FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Period_Code = '" & strOpenAssPeriodCode & "'"

                dsPeriod = clsConnection.gf_ExecuteDataset(strSQLQuery)

                With dsPeriod
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                strOpenAssEndDate = .Rows(0)(0)
                            End If
                        End With 'Table
                    End If 'Datasets
                End With

                strSQLQuery = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), MAX(EndDate), 106))) FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Quater_Code = '" & strOpenAssQuarterCode & "' AND " & _
                                "      Fin_Year_Code = '" & strOpenAssYearCode & "'"

                dsPeriod = clsConnection.gf_ExecuteDataset(strSQLQuery)

                With dsPeriod
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                strOpenAssFinalEndDate = .Rows(0)(0)
                            End If
                        End With 'Table
                    End If 'Datasets
                End With
            End If

            Dim sPreviousFiscalYear, sLastPeriodOfPreviousFiscalYear As String

            sPreviousFiscalYear = ""
            sLastPeriodOfPreviousFiscalYear = ""
            ' Despite the variable name, this picks the year with the earliest StartDate for the
            ' group, not the year before the chosen one.
            strSQLQuery = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " & _
                          "      StartDate = (SELECT MIN(StartDate) FROM M_Year WITH (NOLOCK) " & _
                          "                   WHERE GroupCode = '" & GroupId & "')"

            dsPeriod = clsConnection.gf_ExecuteDataset(strSQLQuery)

            With dsPeriod
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sPreviousFiscalYear = .Rows(0)(0)
                        End If
                    End With 'Table
                End If 'Datasets
            End With

            ' Finds the last period of that earliest year as the period with the latest StartDate
            ' in it. If the year lookup found nothing, the year filter is empty, no row matches,
            ' and this code stays empty too.
            strSQLQuery = "SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " & _
                          "      StartDate = (SELECT MAX(StartDate) FROM M_Period WITH (NOLOCK) " & _
                          "                   WHERE GroupCode = '" & GroupId & "' AND Fin_Year_Code = '" & sPreviousFiscalYear & "')"

            dsPeriod = clsConnection.gf_ExecuteDataset(strSQLQuery)

            With dsPeriod
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sLastPeriodOfPreviousFiscalYear = .Rows(0)(0)
                        End If
                    End With 'Table
                End If 'Datasets
            End With

            ' Holds state for the two lookups restricted to that last period. As elsewhere, each
            ' flag becomes True only when its query returns a row.
            Dim bTrialBalancePeriodOfPreviousFiscalYear, bOpenAssPeriodOfPreviousFiscalYear As Boolean
            Dim strTrialBalancePeriodCodeOfPreviousFiscalYear, strTrialBalanceQuarterCodeOfPreviousFiscalYear, strTrialBalanceYearCodeOfPreviousFiscalYear As String
            Dim strTrialBalanceEndDateOfPreviousFiscalYear, strTrialBalanceFinalEndDateOfPreviousFiscalYear As String
            Dim strOpenAssPeriodCodeOfPreviousFiscalYear, strOpenAssQuarterCodeOfPreviousFiscalYear, strOpenAssYearCodeOfPreviousFiscalYear As String
            Dim strOpenAssEndDateOfPreviousFiscalYear, strOpenAssFinalEndDateOfPreviousFiscalYear As String

            bTrialBalancePeriodOfPreviousFiscalYear = False
            strTrialBalancePeriodCodeOfPreviousFiscalYear = ""
            strTrialBalanceQuarterCodeOfPreviousFiscalYear = ""
            strTrialBalanceYearCodeOfPreviousFiscalYear = ""
            strTrialBalanceEndDateOfPreviousFiscalYear = ""
            strTrialBalanceFinalEndDateOfPreviousFiscalYear = ""
            ' Checks whether the entity has a trial-balance import in that last period. A hit puts
            ' the opening-associate-only case into its bounded comparison below.
            strSQLQuery = "SELECT DISTINCT A.Fin_Period_Code, Fin_Quater_Code, C.Fin_Year_Code " & _
                          "FROM Trx_TBImport A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Period_Code = B.Fin_Period_Code " & _
                          "     INNER JOIN M_Year C WITH (NOLOCK) ON B.Fin_Year_Code = C.Fin_Year_Code " & _
                          "WHERE A.GroupCode = '" & GroupId & "' AND A.Fin_Period_Code = '" & sLastPeriodOfPreviousFiscalYear & "' AND " & _
                          "      EntityCode = '" & Replace(sEntityCode, "'", "''") & "'"

            dsPeriod = clsConnection.gf_ExecuteDataset(strSQLQuery)

            With dsPeriod
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            bTrialBalancePeriodOfPreviousFiscalYear = True
                            strTrialBalancePeriodCodeOfPreviousFiscalYear = .Rows(0)("Fin_Period_Code")
                            strTrialBalanceQuarterCodeOfPreviousFiscalYear = .Rows(0)("Fin_Quater_Code")
                            strTrialBalanceYearCodeOfPreviousFiscalYear = .Rows(0)("Fin_Year_Code")
                        End If
                    End With 'Table
                End If 'Datasets
            End With

            ' The period end and quarter end of that trial-balance period are read only when one
            ' was found.
            If bTrialBalancePeriodOfPreviousFiscalYear = True Then
                strSQLQuery = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), EndDate, 106))) FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Period_Code = '" & strTrialBalancePeriodCodeOfPreviousFiscalYear & "'"

                dsPeriod = clsConnection.gf_ExecuteDataset(strSQLQuery)

                With dsPeriod
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                strTrialBalanceEndDateOfPreviousFiscalYear = .Rows(0)(0)
                            End If
                        End With 'Table
                    End If 'Datasets
                End With

                strSQLQuery = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), MAX(EndDate), 106))) FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Quater_Code = '" & strTrialBalanceQuarterCodeOfPreviousFiscalYear & "' AND " & _
                                "      Fin_Year_Code = '" & strTrialBalanceYearCodeOfPreviousFiscalYear & "' "

                dsPeriod = clsConnection.gf_ExecuteDataset(strSQLQuery)

                With dsPeriod
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                strTrialBalanceFinalEndDateOfPreviousFiscalYear = .Rows(0)(0)
                            End If
                        End With 'Table
                    End If 'Datasets
                End With
            End If

            bOpenAssPeriodOfPreviousFiscalYear = False
            strOpenAssPeriodCodeOfPreviousFiscalYear = ""
            strOpenAssQuarterCodeOfPreviousFiscalYear = ""
            strOpenAssYearCodeOfPreviousFiscalYear = ""
            strOpenAssEndDateOfPreviousFiscalYear = ""
            strOpenAssFinalEndDateOfPreviousFiscalYear = ""

            ' Checks for an opening-associate import of the entity in that same last period. A hit
            ' puts the NewAcq-only case into its bounded comparison below.
            strSQLQuery = "SELECT DISTINCT A.Fin_Period_Code, Fin_Quater_Code, C.Fin_Year_Code " & _
                          "FROM Trx_Associate_TBImport A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                          "     A.Fin_Period_Code = B.Fin_Period_Code " & _
                          "     INNER JOIN M_Year C WITH (NOLOCK) ON B.Fin_Year_Code = C.Fin_Year_Code " & _
                          "WHERE A.GroupCode = '" & GroupId & "' AND A.Fin_Period_Code = '" & sLastPeriodOfPreviousFiscalYear & "' AND " & _
                          "      AssociateType = 'OpenAss' AND EntityCode = '" & Replace(sEntityCode, "'", "''") & "'"

            dsPeriod = clsConnection.gf_ExecuteDataset(strSQLQuery)

            With dsPeriod
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            bOpenAssPeriodOfPreviousFiscalYear = True
                            strOpenAssPeriodCodeOfPreviousFiscalYear = .Rows(0)("Fin_Period_Code")
                            strOpenAssQuarterCodeOfPreviousFiscalYear = .Rows(0)("Fin_Quater_Code")
                            strOpenAssYearCodeOfPreviousFiscalYear = .Rows(0)("Fin_Year_Code")
                        End If
                    End With 'Table
                End If 'Datasets
            End With

            If bOpenAssPeriodOfPreviousFiscalYear = True Then
                strSQLQuery = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), EndDate, 106))) FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Period_Code = '" & strOpenAssPeriodCodeOfPreviousFiscalYear & "'"

                dsPeriod = clsConnection.gf_ExecuteDataset(strSQLQuery)

                With dsPeriod
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                strOpenAssEndDateOfPreviousFiscalYear = .Rows(0)(0)
                            End If
                        End With 'Table
                    End If 'Datasets
                End With

                strSQLQuery = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), MAX(EndDate), 106))) FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Quater_Code = '" & strOpenAssQuarterCodeOfPreviousFiscalYear & "' AND " & _
                                "      Fin_Year_Code = '" & strOpenAssYearCodeOfPreviousFiscalYear & "'"

                dsPeriod = clsConnection.gf_ExecuteDataset(strSQLQuery)

                With dsPeriod
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                strOpenAssFinalEndDateOfPreviousFiscalYear = .Rows(0)(0)
                            End If
                        End With 'Table
                    End If 'Datasets
                End With
            End If

            ' The default choice is the first unit of the fiscal year whose FiscalYear equals
            ' CurrentYear: the earliest-starting quarter in Quarter mode, or the earliest-starting
            ' period in Period mode. Any other pTransactionYearType leaves both defaults empty.
            If pTransactionYearType = "Quarter" Then
                'Mengira 'end date' setiap tahun kewangan
                strSQLQuery = ";WITH #Quarter (Fin_Year_Code, Fin_Quater_Code, Fin_Period_Code, StartDate, EndDate) AS " & _
                                "    ( " & _
                                "        SELECT A.Fin_Year_Code, B.Fin_Quater_Code, MAX(B.Fin_Period_Code) AS MaxFinPeriodCode, " & _
                                "               MIN(B.StartDate) AS MINStartDate, MAX(B.EndDate) AS MaxEndDate " & _
                                "        FROM M_Year A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                                "        WHERE B.GroupCode = '" & GroupId & "' " & _
                                "        GROUP BY A.Fin_Year_Code, B.Fin_Quater_Code " & _
                                "    ) " & _
                                "SELECT Fin_Period_Code, RTRIM(LTRIM(CONVERT(CHAR(25), A.EndDate, 106))) FROM #Quarter A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                                "WHERE B.GroupCode = '" & GroupId & "' AND FiscalYear = '" & strFiscalYear & "' AND " & _
                                "      A.StartDate = (SELECT MIN(A.StartDate) " & _
                                "                     FROM #Quarter A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON " & _
                                "                          A.Fin_Year_Code = B.Fin_Year_Code " & _
                                "                     WHERE B.GroupCode = '" & GroupId & "' AND FiscalYear = '" & strFiscalYear & "')"

                ' Each CTE row is one quarter of one year, carrying its highest period code,
                ' earliest start and latest end. The outer query keeps the quarter with the
                ' earliest start in the matching fiscal year. So sStartFinPeriodCode is the
                ' highest period code inside the first quarter, and sGetMaxEndDate is that
                ' quarter's end date.
                dsPeriod = clsConnection.gf_ExecuteDataset(strSQLQuery)

                With dsPeriod
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                sStartFinPeriodCode = .Rows(0)("Fin_Period_Code")
                                sGetMaxEndDate = .Rows(0)(1)
                            End If
                        End With 'Table
                    End If 'Datasets
                End With
            ElseIf pTransactionYearType = "Period" Then

                ' Period mode takes the single period with the earliest StartDate in that fiscal
                ' year, giving its own code and end date.
                strSQLQuery = "SELECT Fin_Period_Code, RTRIM(LTRIM(CONVERT(CHAR(25), A.EndDate, 106))) FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                                "WHERE B.GroupCode = '" & GroupId & "' AND FiscalYear = '" & strFiscalYear & "' AND " & _
                                "      A.StartDate = (SELECT MIN(A.StartDate) " & _
                                "                     FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON " & _
                                "                          A.Fin_Year_Code = B.Fin_Year_Code " & _
                                "                     WHERE B.GroupCode = '" & GroupId & "' AND FiscalYear = '" & strFiscalYear & "')"

                dsPeriod = clsConnection.gf_ExecuteDataset(strSQLQuery)

                With dsPeriod
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                sStartFinPeriodCode = .Rows(0)("Fin_Period_Code")
                                sGetMaxEndDate = .Rows(0)(1)
                            End If
                        End With 'Table
                    End If 'Datasets
                End With
            End If
            ' The sEffective values hold the running choice. The sFinal values hold the best
            ' bounded candidate in the cases that compare against the chosen period or quarter.
            Dim sEffectiveEndDate, sEffectiveFinPeriodCode, sFinalEndDate, sFinalFinPeriodCode As String
            sEffectiveEndDate = ""
            sEffectiveFinPeriodCode = ""
            sFinalEndDate = ""
            sFinalFinPeriodCode = ""
            ' Every case below replaces the effective choice only when the new end date is
            ' strictly later, so the result never ends earlier than the default.
            sEffectiveEndDate = sGetMaxEndDate
            sEffectiveFinPeriodCode = sStartFinPeriodCode

            ' At most one of the three cases runs, depending on which import kinds were found. If
            ' the entity has neither a NewAcq import nor an opening-associate import outside the
            ' earliest year, the default stands.
            If pTransactionYearType = "Quarter" Then
                ' New acquisition only, compared at quarter level.
                If bNewAcqPeriod = True And bOpenAssPeriod = False Then 'Newly Acquired
                    ' Without an opening-associate import in the earliest year's last period, the
                    ' acquisition quarter wins if it ends later and its year code matches. For
                    ' example, a default quarter ending on day 90 and an acquisition quarter
                    ' ending on day 181 of the chosen year make the acquisition quarter code the
                    ' effective value.
                    If bOpenAssPeriodOfPreviousFiscalYear = False Then
                        If CDate(strNewAcqFinalEndDate) > CDate(sEffectiveEndDate) Then
                            If strNewAcqYearCode = sCurrentYear Then
                                sEffectiveEndDate = strNewAcqFinalEndDate
                                sEffectiveFinPeriodCode = strNewAcqQuarterCode
                            End If
                        End If
                    End If
                    ' With such an import, two candidates are considered. Each must end no later
                    ' than the chosen quarter and lie in the chosen period's year, and the later
                    ' of the two is kept.
                    If bOpenAssPeriodOfPreviousFiscalYear = True Then
                        If CDate(strOpenAssFinalEndDateOfPreviousFiscalYear) <= CDate(sEndDateFromBuyingQuarter) Then
                            ' The candidate comes from the earliest year's last period, so this
                            ' year check passes only when the chosen period belongs to that
                            ' earliest year.
                            If strOpenAssYearCodeOfPreviousFiscalYear = sCurrentYear Then
                                sFinalEndDate = strOpenAssFinalEndDateOfPreviousFiscalYear
                                sFinalFinPeriodCode = strOpenAssQuarterCodeOfPreviousFiscalYear
                            End If
                        End If
                        If CDate(strNewAcqFinalEndDate) <= CDate(sEndDateFromBuyingQuarter) Then
                            If strNewAcqYearCode = sCurrentYear Then

                                ' When the opening-associate candidate was already taken, the
                                ' acquisition quarter replaces it only if strictly later; equal
                                ' end dates keep the opening-associate quarter.
                                If sFinalEndDate = "" Then
                                    sFinalEndDate = strNewAcqFinalEndDate
                                    sFinalFinPeriodCode = strNewAcqQuarterCode

                                ElseIf CDate(strNewAcqFinalEndDate) > CDate(strOpenAssFinalEndDateOfPreviousFiscalYear) Then
                                    sFinalEndDate = strNewAcqFinalEndDate
                                    sFinalFinPeriodCode = strNewAcqQuarterCode

                                End If
                            End If
                        End If
                        ' With no candidate, the default is reused. The comparison below is then
                        ' between equal dates and leaves the effective choice unchanged.
                        If sFinalEndDate = "" Then
                            sFinalEndDate = sGetMaxEndDate
                            sFinalFinPeriodCode = sStartFinPeriodCode
                        End If

                        ' The bounded candidate becomes effective only when it ends after the
                        ' current choice.
                        If CDate(sFinalEndDate) > CDate(sEffectiveEndDate) Then
                            sEffectiveEndDate = sFinalEndDate
                            sEffectiveFinPeriodCode = sFinalFinPeriodCode
                        End If
                    End If
                End If

                ' Opening associate only. This mirrors the case above with the roles swapped: the
                ' associate quarter is the main candidate, and a trial-balance import in the
                ' earliest year's last period is its rival.
                If bNewAcqPeriod = False And bOpenAssPeriod = True Then  'Opening Associate
                    ' With no such trial-balance import, the associate quarter wins on a later end
                    ' date and a matching year code, with no upper bound from the chosen quarter.
                    If bTrialBalancePeriodOfPreviousFiscalYear = False Then
                        If CDate(strOpenAssFinalEndDate) > CDate(sEffectiveEndDate) Then
                            If strOpenAssYearCode = sCurrentYear Then
                                sEffectiveEndDate = strOpenAssFinalEndDate
                                sEffectiveFinPeriodCode = strOpenAssQuarterCode
                            End If
                        End If
                    End If
                    If bTrialBalancePeriodOfPreviousFiscalYear = True Then
                        If CDate(strTrialBalanceFinalEndDateOfPreviousFiscalYear) <= CDate(sEndDateFromBuyingQuarter) Then
                            If strTrialBalanceYearCodeOfPreviousFiscalYear = sCurrentYear Then
                                sFinalEndDate = strTrialBalanceFinalEndDateOfPreviousFiscalYear
                                sFinalFinPeriodCode = strTrialBalanceQuarterCodeOfPreviousFiscalYear
                            End If
                        End If

                        If CDate(strOpenAssFinalEndDate) <= CDate(sEndDateFromBuyingQuarter) Then
                            If strOpenAssYearCode = sCurrentYear Then
                                ' Equal end dates keep the trial-balance quarter, because the
                                ' associate quarter replaces it only when strictly later.
                                If sFinalEndDate = "" Then
                                    sFinalEndDate = strOpenAssFinalEndDate
                                    sFinalFinPeriodCode = strOpenAssQuarterCode
                                ElseIf CDate(strOpenAssFinalEndDate) > CDate(strTrialBalanceFinalEndDateOfPreviousFiscalYear) Then
                                    sFinalEndDate = strOpenAssFinalEndDate
                                    sFinalFinPeriodCode = strOpenAssQuarterCode
                                End If
                            End If
                        End If

                        ' If neither candidate passed its bound and year checks, the default is
                        ' reused, so nothing changes below.
                        If sFinalEndDate = "" Then
                            sFinalEndDate = sGetMaxEndDate
                            sFinalFinPeriodCode = sStartFinPeriodCode
                        End If

                        If CDate(sFinalEndDate) > CDate(sEffectiveEndDate) Then
                            sEffectiveEndDate = sFinalEndDate
                            sEffectiveFinPeriodCode = sFinalFinPeriodCode
                        End If
                    End If
                End If

                ' Both kinds found. No earliest-year import is checked here, and each candidate
                ' must end no later than the chosen quarter and lie in the chosen year. For
                ' example, with the chosen quarter ending on day 273, an acquisition quarter
                ' ending on day 181 and an associate quarter ending on day 273, both pass and the
                ' associate quarter wins as the later one.
                If bNewAcqPeriod = True And bOpenAssPeriod = True Then  'New Acq and Opening Associate
                    If CDate(strNewAcqFinalEndDate) <= CDate(sEndDateFromBuyingQuarter) Then
                        If strNewAcqYearCode = sCurrentYear Then
                            sFinalEndDate = strNewAcqFinalEndDate
                            sFinalFinPeriodCode = strNewAcqQuarterCode
                        End If
                    End If
                    If CDate(strOpenAssFinalEndDate) <= CDate(sEndDateFromBuyingQuarter) Then
                        If strOpenAssYearCode = sCurrentYear Then
                            If sFinalEndDate = "" Then
                                sFinalEndDate = strOpenAssFinalEndDate
                                sFinalFinPeriodCode = strOpenAssQuarterCode
                            Else
                                ' Equal end dates keep the acquisition quarter already chosen.
                                If CDate(strOpenAssFinalEndDate) > CDate(strNewAcqFinalEndDate) Then
                                    sFinalEndDate = strOpenAssFinalEndDate
                                    sFinalFinPeriodCode = strOpenAssQuarterCode
                                End If
                            End If
                        End If
                    End If

                    ' With neither candidate accepted, the default is reused and the comparison
                    ' below changes nothing.
                    If sFinalEndDate = "" Then
                        sFinalEndDate = sGetMaxEndDate
                        sFinalFinPeriodCode = sStartFinPeriodCode
                    End If

                    If CDate(sFinalEndDate) > CDate(sEffectiveEndDate) Then
                        sEffectiveEndDate = sFinalEndDate
                        sEffectiveFinPeriodCode = sFinalFinPeriodCode
                    End If
                End If

                ' In Quarter mode, the choice is written as the lookup text and resolved through
                ' the lookup's own ReturnValue. The text can be the default's period code or a
                ' candidate's quarter code.
                With cboEffectivePeriod
                    .Text = sEffectiveFinPeriodCode
                    .ReturnID(.Text, .ReturnValue)
                End With

            ElseIf pTransactionYearType = "Period" Then
                ' Period mode repeats the same three cases. It compares single-period end dates
                ' against the chosen period's own end date and picks period codes instead of
                ' quarter codes.
                If bNewAcqPeriod = True And bOpenAssPeriod = False Then 'Newly Acquired
                    If bOpenAssPeriodOfPreviousFiscalYear = False Then
                        ' For example, with the year's first period ending on day 31 and an
                        ' acquisition period in the chosen year ending on day 120, the acquisition
                        ' period becomes effective.
                        If CDate(strNewAcqEndDate) > CDate(sEffectiveEndDate) Then
                            If strNewAcqYearCode = sCurrentYear Then
                                sEffectiveEndDate = strNewAcqEndDate
                                sEffectiveFinPeriodCode = strNewAcqPeriodCode
                            End If
                        End If
                    End If
                    If bOpenAssPeriodOfPreviousFiscalYear = True Then
                        ' The bound is the chosen period's end date, so a candidate period after
                        ' the chosen one is rejected even when both are in the same quarter.
                        If CDate(strOpenAssEndDateOfPreviousFiscalYear) <= CDate(sEndDateFromBuyingPeriod) Then
                            If strOpenAssYearCodeOfPreviousFiscalYear = sCurrentYear Then
                                sFinalEndDate = strOpenAssEndDateOfPreviousFiscalYear
                                sFinalFinPeriodCode = strOpenAssPeriodCodeOfPreviousFiscalYear
                            End If
                        End If
                        If CDate(strNewAcqEndDate) <= CDate(sEndDateFromBuyingPeriod) Then
                            If strNewAcqYearCode = sCurrentYear Then

                                ' Equal end dates keep the opening-associate period, because the
                                ' acquisition period replaces it only when strictly later.
                                If sFinalEndDate = "" Then
                                    sFinalEndDate = strNewAcqEndDate
                                    sFinalFinPeriodCode = strNewAcqPeriodCode

                                ElseIf CDate(strNewAcqEndDate) > CDate(strOpenAssEndDateOfPreviousFiscalYear) Then
                                    sFinalEndDate = strNewAcqEndDate
                                    sFinalFinPeriodCode = strNewAcqPeriodCode

                                End If
                            End If
                        End If
                        ' With no accepted candidate, the default period is reused and nothing
                        ' changes below.
                        If sFinalEndDate = "" Then
                            sFinalEndDate = sGetMaxEndDate
                            sFinalFinPeriodCode = sStartFinPeriodCode
                        End If

                        If CDate(sFinalEndDate) > CDate(sEffectiveEndDate) Then
                            sEffectiveEndDate = sFinalEndDate
                            sEffectiveFinPeriodCode = sFinalFinPeriodCode
                        End If
                    End If
                End If

                ' Opening associate only, at period level, with the trial-balance import in the
                ' earliest year's last period as the rival candidate.
                If bNewAcqPeriod = False And bOpenAssPeriod = True Then  'Opening Associate
                    If bTrialBalancePeriodOfPreviousFiscalYear = False Then
                        If CDate(strOpenAssEndDate) > CDate(sEffectiveEndDate) Then
                            If strOpenAssYearCode = sCurrentYear Then
                                sEffectiveEndDate = strOpenAssEndDate
                                sEffectiveFinPeriodCode = strOpenAssPeriodCode
                            End If
                        End If
                    End If
                    If bTrialBalancePeriodOfPreviousFiscalYear = True Then
                        If CDate(strTrialBalanceEndDateOfPreviousFiscalYear) <= CDate(sEndDateFromBuyingPeriod) Then
                            If strTrialBalanceYearCodeOfPreviousFiscalYear = sCurrentYear Then
                                sFinalEndDate = strTrialBalanceEndDateOfPreviousFiscalYear
                                sFinalFinPeriodCode = strTrialBalancePeriodCodeOfPreviousFiscalYear
                            End If
                        End If

                        If CDate(strOpenAssEndDate) <= CDate(sEndDateFromBuyingPeriod) Then
                            If strOpenAssYearCode = sCurrentYear Then
                                ' Equal end dates keep the trial-balance period.
                                If sFinalEndDate = "" Then
                                    sFinalEndDate = strOpenAssEndDate
                                    sFinalFinPeriodCode = strOpenAssPeriodCode
                                ElseIf CDate(strOpenAssEndDate) > CDate(strTrialBalanceEndDateOfPreviousFiscalYear) Then
                                    sFinalEndDate = strOpenAssEndDate
                                    sFinalFinPeriodCode = strOpenAssPeriodCode
                                End If
                            End If
                        End If

                        If sFinalEndDate = "" Then
                            sFinalEndDate = sGetMaxEndDate
                            sFinalFinPeriodCode = sStartFinPeriodCode
                        End If

                        If CDate(sFinalEndDate) > CDate(sEffectiveEndDate) Then
                            sEffectiveEndDate = sFinalEndDate
                            sEffectiveFinPeriodCode = sFinalFinPeriodCode
                        End If
                    End If
                End If

                ' Both kinds found at period level. Each candidate must end no later than the
                ' chosen period and lie in the chosen year, and the later one wins.
                If bNewAcqPeriod = True And bOpenAssPeriod = True Then  'New Acq and Opening Associate
                    If CDate(strNewAcqEndDate) <= CDate(sEndDateFromBuyingPeriod) Then
                        If strNewAcqYearCode = sCurrentYear Then
                            sFinalEndDate = strNewAcqEndDate
                            sFinalFinPeriodCode = strNewAcqPeriodCode
                        End If
                    End If
                    If CDate(strOpenAssEndDate) <= CDate(sEndDateFromBuyingPeriod) Then
                        If strOpenAssYearCode = sCurrentYear Then
                            If sFinalEndDate = "" Then
                                sFinalEndDate = strOpenAssEndDate
                                sFinalFinPeriodCode = strOpenAssPeriodCode
                            Else
                                ' Equal end dates keep the acquisition period.
                                If CDate(strOpenAssEndDate) > CDate(strNewAcqEndDate) Then
                                    sFinalEndDate = strOpenAssEndDate
                                    sFinalFinPeriodCode = strOpenAssPeriodCode
                                End If
                            End If
                        End If
                    End If

                    ' With neither candidate accepted, the default first period is reused and the
                    ' comparison below leaves the choice as it is.
                    If sFinalEndDate = "" Then
                        sFinalEndDate = sGetMaxEndDate
                        sFinalFinPeriodCode = sStartFinPeriodCode
                    End If

                    If CDate(sFinalEndDate) > CDate(sEffectiveEndDate) Then
                        sEffectiveEndDate = sFinalEndDate
                        sEffectiveFinPeriodCode = sFinalFinPeriodCode
                    End If
                End If
                ' Period mode resolves the chosen code against the lookup's Fin_Period_Code column
                ' directly, instead of setting the lookup text first as Quarter mode does.
                cboEffectivePeriod.ReturnID(sEffectiveFinPeriodCode, "Fin_Period_Code")
            End If

        Catch ex As Exception

        End Try

    End Function
#End Region

End Class
