' Validates the effective period for a mapping edit against the acquisition data already imported
' for the selected entity. It marks the effective-period control through an ErrorProvider and
' returns False at the first rule that fails. gf_ValidateEffectiveCOA runs a fixed sequence of SQL
' Server lookups. It fetches end dates of the effective and acquisition periods and their
' quarters, then subsidiary and associate acquisition rows in the effective fiscal year, then rows
' in the group's first year-end period, and finally the first quarter or period of the effective
' year. The collected end-date strings are compared with CDate, by quarter or by period depending
' on the transaction year type, and the year-lock check is consulted only after every comparison
' passes. Each value placed in the SQL text passes through lf_SqlText or a manual quote doubling
' first.
Imports FMergeBusiness
Imports DrateTix
Imports System.Text.RegularExpressions
Imports RalviRel.clsEncryption

Partial Public Class clsTrxEditCOAMapping
    Inherits clsData

#Region "Method"

    ''' <summary>
    ''' Runs all of its queries before any comparison, so every rule works from the same set of
    ''' fetched values. Returns True only when no quarter or period rule rejects the effective
    ''' period and gf_ValidateYearLock also returns True. On a rule failure it sets one error on
    ''' cboEffectivePeriod and returns False immediately. cboPeriod supplies the acquisition period,
    ''' cboEntity the entity code and txtEffectiveYear the fiscal year text that is matched against
    ''' M_Year.FiscalYear.
    ''' </summary>
    Public Function gf_ValidateEffectiveCOA(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef cboEffectivePeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef txtEffectiveYear As DrateTix.FMerge_TextBox) As Boolean
        Try
            ' Removes marks left by an earlier run, so that when this call fails the only error
            ' shown is the one it sets.
            ErrorProvider.Clear()

            ' An empty effective period fails at once with the InvalidPeriod resource text, before
            ' any database round trip; every later step depends on this period.
            If cboEffectivePeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboEffectivePeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If
            ' Each date variable starts as an empty string and keeps that value if its query
            ' returns no row. CDate on an empty string throws, so a missing date that reaches a
            ' comparison ends in the Catch block and the method returns False.
            Dim sEntity As String = ""
            Dim sEffPeriod As String = ""
            Dim sEffPeriodEnd As String = ""
            Dim sEffQYEnd As String = ""
            Dim dsData As New DataSet
            Dim sSQL As String
            Dim sAcqPeriod As String = ""
            Dim sAcqPeriodEnd As String = ""
            Dim sAcqQYEnd As String = ""
            Dim sAcqFYCode As String = ""
            ' The effective period's code drives the two date queries that follow; both are scoped
            ' to the current GroupId.
            sEffPeriod = cboEffectivePeriod.Text("Fin_Period_Code") 'holding current effective Period
            ' Style 106 of SQL Server CONVERT renders the date as day, abbreviated month name and
            ' four-digit year, for example 31 Mar 2021, and the trims strip the CHAR(25) padding.
            ' CDate later parses this text, so every comparison below is between parsed dates, not
            ' strings.
            sSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), EndDate, 106))) " & _
                    "FROM M_Period WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & lf_SqlText(GroupId) & "' " & _
                    "AND Fin_Period_Code = '" & lf_SqlText(sEffPeriod) & "'"

            ' Only the first row is read. The nested checks leave sEffPeriodEnd empty when the
            ' dataset has no table or no row, and the same read pattern repeats after every query
            ' below.
            dsData = clsConnection.gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sEffPeriodEnd = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With

            ' Finds the end of the quarter that holds the effective period: the latest EndDate
            ' among periods sharing its Fin_Quater_Code and Fin_Year_Code. For a period ending 31
            ' Jan 2021 in a quarter whose periods end 31 Jan, 28 Feb and 31 Mar, sEffQYEnd becomes
            ' 31 Mar 2021. An aggregate always returns one row, so when nothing matches, that row
            ' holds NULL and the Rows.Count check passes. Converting that DBNull to String then
            ' throws, and the Catch block returns False.
            sSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), MAX(EndDate), 106))) " & _
                    "FROM M_Period WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & lf_SqlText(GroupId) & "' AND " & _
                    "      Fin_Quater_Code = (SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK) " & _
                    "                         WHERE Fin_Period_Code = '" & lf_SqlText(sEffPeriod) & "') AND " & _
                    "      Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                    "                       WHERE Fin_Period_Code = '" & lf_SqlText(sEffPeriod) & "')"

            dsData = clsConnection.gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sEffQYEnd = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With

            ' The entity code restricts the import-table lookups below to the selected entity.
            sEntity = cboEntity.Text("Fin_Entity_Main_Code")

            ' The acquisition period gets the same period-end and quarter-end lookups as the
            ' effective period. Its quarter end sAcqQYEnd and period end sAcqPeriodEnd later
            ' decide which of two candidate bounds applies.
            sAcqPeriod = cboPeriod.Text("Fin_Period_Code")

            sSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), EndDate, 106))) " & _
                           "FROM M_Period WITH (NOLOCK) " & _
                           "WHERE GroupCode = '" & lf_SqlText(GroupId) & "' AND " & _
                           "Fin_Period_Code = '" & lf_SqlText(sAcqPeriod) & "'"

            dsData = clsConnection.gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sAcqPeriodEnd = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With

            sSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), MAX(EndDate), 106))) " & _
                   "FROM M_Period WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & lf_SqlText(GroupId) & "' AND " & _
                   "      Fin_Quater_Code = (SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK) " & _
                   "                         WHERE Fin_Period_Code = '" & lf_SqlText(sAcqPeriod) & "') AND " & _
                   "      Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                   "                       WHERE Fin_Period_Code = '" & lf_SqlText(sAcqPeriod) & "')"

            dsData = clsConnection.gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sAcqQYEnd = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With

            sSQL = "SELECT Fin_Year_Code " & _
                    "FROM M_Period WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & lf_SqlText(GroupId) & "' AND " & _
                    "Fin_Period_Code = '" & lf_SqlText(sAcqPeriod) & "'"

            dsData = clsConnection.gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sAcqFYCode = .Rows(0).Item("Fin_Year_Code")
                        End If
                    End With
                End If
            End With

            ''Declare variable for Effective Year
            Dim sEffectiveYear As String
            ' The effective year is matched as text against M_Year.FiscalYear. Its quotes are
            ' doubled by hand because it is concatenated into the SQL below without lf_SqlText.
            sEffectiveYear = txtEffectiveYear.Text
            sEffectiveYear = sEffectiveYear.Replace("'", "''")

            'Check to Quarter
            Dim blnLastPeriodNewAcqPeriod As Boolean = False
            Dim LastPeriodNewAcqPeriod As String = ""
            Dim LastQYNewAcqPeriod As String = ""
            Dim LastFYCodeNewAcqPeriod As String = ""
            Dim LastFYNewAcqPeriod As String = ""
            Dim LastEndDateNewAcqPeriod As String = ""
            Dim LastPeriodNewAcqPeriodEnd As String = ""
            Dim LastQYNewAcqPeriodEnd As String = ""

            ' Looks in Trx_PreAcq_TBImport for subsidiary rows of type NewAcq for this entity
            ' whose period falls in the effective fiscal year. DISTINCT covers all five columns,
            ' so several periods in that year give several rows. Only the first row is kept, and
            ' with no ORDER BY the server decides which row comes first.
            sSQL = "SELECT DISTINCT A.Fin_Period_Code, Fin_Quater_Code, C.Fin_Year_Code, " & _
                   "FiscalYear, FiscalPeriod " & _
                   "FROM Trx_PreAcq_TBImport A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                   "     A.Fin_Period_Code = B.Fin_Period_Code " & _
                   "     INNER JOIN M_Year C WITH (NOLOCK) ON B.Fin_Year_Code = C.Fin_Year_Code " & _
                   "WHERE A.GroupCode = '" & lf_SqlText(GroupId) & "' AND EntityCode = '" & lf_SqlText(sEntity) & "' AND " & _
                   "      PreAcqType = 'NewAcq' AND FiscalYear = '" & sEffectiveYear & "'"

            dsData = clsConnection.gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Any matching row is enough to turn on the subsidiary rules in the
                            ' checks below.
                            blnLastPeriodNewAcqPeriod = True

                            LastPeriodNewAcqPeriod = .Rows(0).Item("Fin_Period_Code")
                            LastQYNewAcqPeriod = .Rows(0).Item("Fin_Quater_Code")
                            LastFYCodeNewAcqPeriod = .Rows(0).Item("Fin_Year_Code")
                            LastFYNewAcqPeriod = .Rows(0).Item("FiscalYear")
                            ' FiscalPeriod is kept as text for the Period-mode error message; the
                            ' quarter code read above fills that role in Quarter mode.
                            LastEndDateNewAcqPeriod = .Rows(0).Item("FiscalPeriod")
                        End If
                    End With
                End If
            End With

            'Get END DATE by Fin_Period_Code
            If blnLastPeriodNewAcqPeriod Then
                ' Runs only when a subsidiary row was found. It turns the row's period code into a
                ' period end for Period mode and, in the next query, a quarter end for Quarter
                ' mode. When no row was found, both values stay empty and the later checks skip
                ' them through the flag.
                sSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), EndDate, 106))) " & _
                        "FROM M_Period WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & lf_SqlText(GroupId) & "' AND Fin_Period_Code = '" & lf_SqlText(LastPeriodNewAcqPeriod) & "'"

                dsData = clsConnection.gf_ExecuteDataset(sSQL)
                With dsData
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                LastPeriodNewAcqPeriodEnd = .Rows(0).Item(0)
                            End If
                        End With
                    End If
                End With

                ' Here the quarter and year codes come straight from the import row, so no
                ' subquery by period code is needed, unlike the effective-period lookup.
                sSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), MAX(EndDate), 106))) " & _
                       "FROM M_Period WITH (NOLOCK) " & _
                       "WHERE GroupCode = '" & lf_SqlText(GroupId) & "' AND Fin_Quater_Code = '" & lf_SqlText(LastQYNewAcqPeriod) & "' AND " & _
                       "      Fin_Year_Code = '" & lf_SqlText(LastFYCodeNewAcqPeriod) & "' "

                dsData = clsConnection.gf_ExecuteDataset(sSQL)
                With dsData
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                LastQYNewAcqPeriodEnd = .Rows(0).Item(0)
                            End If
                        End With
                    End If
                End With
            End If

            'Check new associate
            Dim blnLastPeriodOpenAcqOpenBal As Boolean = False
            Dim LastPeriodOpenAcqOpen As String = ""
            Dim LastQYOpenAcqOpen As String = ""
            Dim LastFYCodeOpenAcqOpen As String = ""
            Dim LastFYOpenAcqOpen As String = ""
            Dim LastEndDateOpenAcqOpen As String = ""
            Dim LastPeriodOpenAcqOpenEnd As String = ""
            Dim LastQYOpenAcqOpenEnd As String = ""

            ' Same shape as the subsidiary lookup, but it reads open associate rows (AssociateType
            ' OpenAss) from Trx_Associate_TBImport. It excludes the group's first financial year,
            ' which is the M_Year row with the earliest StartDate. First-year associate rows are
            ' looked up separately further down, by the last period of that year.
            sSQL = "SELECT DISTINCT A.Fin_Period_Code, Fin_Quater_Code, C.Fin_Year_Code, " & _
                   "FiscalYear, FiscalPeriod " & _
                   "FROM Trx_Associate_TBImport A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                   "     A.Fin_Period_Code = B.Fin_Period_Code " & _
                   "     INNER JOIN M_Year C WITH (NOLOCK) ON B.Fin_Year_Code = C.Fin_Year_Code " & _
                   "WHERE A.GroupCode = '" & lf_SqlText(GroupId) & "' AND AssociateType = 'OpenAss' AND " & _
                   "      EntityCode = '" & lf_SqlText(sEntity) & "' AND " & _
                   "      C.Fin_Year_Code <> (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                   "                          WHERE GroupCode = '" & lf_SqlText(GroupId) & "' AND " & _
                   "                                StartDate = (SELECT MIN(StartDate) FROM M_Year WITH (NOLOCK) " & _
                   "                                             WHERE GroupCode = '" & lf_SqlText(GroupId) & "')) AND " & _
                   "      FiscalYear = '" & sEffectiveYear & "'"

            dsData = clsConnection.gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Any matching row turns on the associate rules, in the same way as
                            ' the subsidiary flag.
                            blnLastPeriodOpenAcqOpenBal = True

                            LastPeriodOpenAcqOpen = .Rows(0).Item("Fin_Period_Code")
                            LastQYOpenAcqOpen = .Rows(0).Item("Fin_Quater_Code")
                            LastFYCodeOpenAcqOpen = .Rows(0).Item("Fin_Year_Code")
                            LastFYOpenAcqOpen = .Rows(0).Item("FiscalYear")
                            LastEndDateOpenAcqOpen = .Rows(0).Item("FiscalPeriod")
                        End If
                    End With
                End If
            End With

            'Get END DATE by Fin_Period_Code
            If blnLastPeriodOpenAcqOpenBal Then
                ' Mirrors the subsidiary end-date lookups for the associate period; it runs only
                ' when the associate flag is set.
                sSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), EndDate, 106))) " & _
                        "FROM M_Period WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & lf_SqlText(GroupId) & "' AND Fin_Period_Code = '" & lf_SqlText(LastPeriodOpenAcqOpen) & "'"

                dsData = clsConnection.gf_ExecuteDataset(sSQL)
                With dsData
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                LastPeriodOpenAcqOpenEnd = .Rows(0).Item(0)
                            End If
                        End With
                    End If
                End With

                sSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), MAX(EndDate), 106))) " & _
                       "FROM M_Period WITH (NOLOCK) " & _
                       "WHERE GroupCode = '" & lf_SqlText(GroupId) & "' AND Fin_Quater_Code = '" & lf_SqlText(LastQYOpenAcqOpen) & "' AND " & _
                       "      Fin_Year_Code = '" & lf_SqlText(LastFYCodeOpenAcqOpen) & "'"

                dsData = clsConnection.gf_ExecuteDataset(sSQL)
                With dsData
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                LastQYOpenAcqOpenEnd = .Rows(0).Item(0)
                            End If
                        End With
                    End If
                End With
            End If

            'Get 1st year end on M_Year
            Dim sFirstFYCode As String = ""
            Dim sFirstPeriod As String = ""

            'First Year Entity
            sSQL = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & lf_SqlText(GroupId) & "' AND " & _
                   "      StartDate = (SELECT MIN(StartDate) FROM M_Year WITH (NOLOCK) " & _
                   "                   WHERE GroupCode = '" & lf_SqlText(GroupId) & "')"

            ' Identifies the group's first financial year as the M_Year row with the minimum
            ' StartDate. If two years share that date, only the first returned row is used.
            dsData = clsConnection.gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFirstFYCode = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With

            'First Year Period for First Year End
            sSQL = "SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & lf_SqlText(GroupId) & "' AND " & _
                   "      StartDate = (SELECT MAX(StartDate) FROM M_Period WITH (NOLOCK) " & _
                   "                   WHERE GroupCode = '" & lf_SqlText(GroupId) & "' AND Fin_Year_Code = '" & lf_SqlText(sFirstFYCode) & "')"

            ' Picks the last period of that first year, the one with the latest StartDate, as
            ' sFirstPeriod. If sFirstFYCode stayed empty, the MAX subquery yields NULL and no
            ' period matches, so both first-year checks below find nothing.
            dsData = clsConnection.gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFirstPeriod = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With

            Dim blnNewAcq As Boolean = False
            Dim sNewAcqPeriod As String = ""
            Dim sNewAcqQY As String = ""
            Dim sNewAcqFY As String = ""
            Dim sNewAcqEndDate As String = ""
            Dim sNewAcqQYEnd As String = ""

            ''Check to Quarter
            'First Year Entity
            sSQL = "SELECT DISTINCT A.Fin_Period_Code, Fin_Quater_Code, C.Fin_Year_Code " & _
                   "FROM Trx_TBImport A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                   "A.Fin_Period_Code = B.Fin_Period_Code " & _
                   "     INNER JOIN M_Year C WITH (NOLOCK) ON B.Fin_Year_Code = C.Fin_Year_Code " & _
                   "WHERE A.GroupCode = '" & lf_SqlText(GroupId) & "' AND A.Fin_Period_Code = '" & lf_SqlText(sFirstPeriod) & "' AND " & _
                   "      EntityCode = '" & lf_SqlText(sEntity) & "'"

            ' blnNewAcq becomes True when the entity has any trial balance rows in Trx_TBImport
            ' for the first year's last period. It is the flag that switches the associate-only
            ' checks between the simple and the two-candidate rule.
            dsData = clsConnection.gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            blnNewAcq = True

                            sNewAcqPeriod = .Rows(0).Item("Fin_Period_Code")
                            sNewAcqQY = .Rows(0).Item("Fin_Quater_Code")
                            sNewAcqFY = .Rows(0).Item("Fin_Year_Code")
                        End If
                    End With
                End If
            End With

            'Get END DATE by Fin_Period_Code
            If blnNewAcq Then
                sSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), EndDate, 106))) " & _
                        "FROM M_Period WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & lf_SqlText(GroupId) & "' AND Fin_Period_Code = '" & lf_SqlText(sNewAcqPeriod) & "'"

                dsData = clsConnection.gf_ExecuteDataset(sSQL)
                With dsData
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                sNewAcqEndDate = .Rows(0).Item(0)
                            End If
                        End With
                    End If
                End With

                'get End Date by quarter code
                sSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), MAX(EndDate), 106))) " & _
                       "FROM M_Period WITH (NOLOCK) " & _
                       "WHERE GroupCode = '" & lf_SqlText(GroupId) & "' AND Fin_Quater_Code = '" & lf_SqlText(sNewAcqQY) & "' AND " & _
                       "      Fin_Year_Code = '" & lf_SqlText(sNewAcqFY) & "' "

                dsData = clsConnection.gf_ExecuteDataset(sSQL)
                With dsData
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                sNewAcqQYEnd = .Rows(0).Item(0)
                            End If
                        End With
                    End If
                End With
            End If

            'check new associate
            Dim blnOpenAssBaln As Boolean = False
            Dim sOpenAssPeriod As String = ""
            Dim sOpenAssQY As String = ""
            Dim sOpenAssFY As String = ""
            Dim sOpenAssEndDate As String = ""
            Dim sOpenAssQYEnd As String = ""

            'First Year Entity
            sSQL = "SELECT DISTINCT A.Fin_Period_Code, Fin_Quater_Code, C.Fin_Year_Code " & _
                   "FROM Trx_Associate_TBImport A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                   "     A.Fin_Period_Code = B.Fin_Period_Code " & _
                   "     INNER JOIN M_Year C WITH (NOLOCK) ON B.Fin_Year_Code = C.Fin_Year_Code " & _
                   "WHERE A.GroupCode = '" & lf_SqlText(GroupId) & "' AND A.Fin_Period_Code = '" & lf_SqlText(sFirstPeriod) & "' AND " & _
                   "      AssociateType = 'OpenAss' AND EntityCode = '" & lf_SqlText(sEntity) & "'"

            ' blnOpenAssBaln becomes True when the entity has open associate rows for that same
            ' first-year-end period. It plays the same switching role for the subsidiary-only
            ' checks.
            dsData = clsConnection.gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            blnOpenAssBaln = True

                            sOpenAssPeriod = .Rows(0).Item("Fin_Period_Code")
                            sOpenAssQY = .Rows(0).Item("Fin_Quater_Code")
                            sOpenAssFY = .Rows(0).Item("Fin_Year_Code")
                        End If
                    End With
                End If
            End With

            'Get END DATE by Fin_Period_Code
            If blnOpenAssBaln Then
                sSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), EndDate, 106))) " & _
                        "FROM M_Period WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & lf_SqlText(GroupId) & "' AND Fin_Period_Code = '" & lf_SqlText(sOpenAssPeriod) & "'"

                dsData = clsConnection.gf_ExecuteDataset(sSQL)
                With dsData
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                sOpenAssEndDate = .Rows(0).Item(0)
                            End If
                        End With
                    End If
                End With

                sSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), MAX(EndDate), 106))) " & _
                       "FROM M_Period WITH (NOLOCK) " & _
                       "WHERE GroupCode = '" & lf_SqlText(GroupId) & "' AND Fin_Quater_Code = '" & lf_SqlText(sOpenAssQY) & "' AND " & _
                       "      Fin_Year_Code = '" & lf_SqlText(sOpenAssFY) & "'"

                dsData = clsConnection.gf_ExecuteDataset(sSQL)
                With dsData
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                sOpenAssQYEnd = .Rows(0).Item(0)
                            End If
                        End With
                    End If
                End With
            End If

            ' sEffFPeriodEnd will hold the end date of the first quarter or first period of the
            ' effective fiscal year, which serves as an alternative candidate bound. This choice
            ' reads pTransactionYearType, while the checks below read
            ' FMergeBusiness.clsData.TransactionYearType. When neither branch matches, both values
            ' stay empty.
            Dim sEffFPeriod As String = ""
            Dim sEffFPeriodEnd As String = ""

            'first quarter or period of the effective year
            If pTransactionYearType = "Quarter" Then

                ' The CTE groups M_Period by year and quarter, and its column list renames the
                ' aggregates. Within #Quarter, Fin_Period_Code is the quarter's highest period
                ' code, StartDate its earliest start and EndDate its latest end. The outer query
                ' keeps the quarter with the earliest start in the effective fiscal year: quarters
                ' starting 1 Jan, 1 Apr, 1 Jul and 1 Oct yield the 1 Jan quarter and its 31 Mar
                ' end. The leading semicolon ends any earlier statement, which T-SQL requires
                ' before WITH.
                sSQL = ";WITH #Quarter (Fin_Year_Code, Fin_Quater_Code, Fin_Period_Code, StartDate, EndDate) AS  " & _
                        "   (   " & _
                        "      SELECT A.Fin_Year_Code, B.Fin_Quater_Code, MAX(B.Fin_Period_Code) AS MaxFinPeriodCode, " & _
                        "               MIN(B.StartDate) AS MINStartDate, MAX(B.EndDate) AS MaxEndDate " & _
                        "      FROM M_Year A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                        "      WHERE B.GroupCode = '" & lf_SqlText(GroupId) & "' " & _
                        "      GROUP BY A.Fin_Year_Code, B.Fin_Quater_Code " & _
                        "   ) " & _
                        "SELECT Fin_Period_Code, RTRIM(LTRIM(CONVERT(CHAR(25), A.EndDate, 106))) " & _
                        "FROM #Quarter A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                        "WHERE B.GroupCode = '" & lf_SqlText(GroupId) & "' AND FiscalYear = '" & sEffectiveYear & "' AND " & _
                        "      A.StartDate = (SELECT MIN(A.StartDate) " & _
                        "                     FROM #Quarter A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON  " & _
                        "                          A.Fin_Year_Code = B.Fin_Year_Code " & _
                        "                     WHERE B.GroupCode = '" & lf_SqlText(GroupId) & "' AND FiscalYear = '" & sEffectiveYear & "')"

                dsData = clsConnection.gf_ExecuteDataset(sSQL)
                With dsData
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                sEffFPeriod = .Rows(0).Item("Fin_Period_Code")
                                ' Column 1 is the unnamed end-date expression, so it is read by
                                ' position.
                                sEffFPeriodEnd = .Rows(0).Item(1)
                            End If
                        End With
                    End If
                End With
            ElseIf pTransactionYearType = "Period" Then
                ' Period mode takes the single period with the earliest StartDate in the effective
                ' fiscal year as the first period.
                sSQL = "SELECT Fin_Period_Code, RTRIM(LTRIM(CONVERT(CHAR(25), A.EndDate, 106))) " & _
                        "FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                        "WHERE B.GroupCode = '" & lf_SqlText(GroupId) & "' AND FiscalYear = '" & sEffectiveYear & "' AND " & _
                        "      A.StartDate = (SELECT MIN(A.StartDate) " & _
                        "                     FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON  " & _
                        "                          A.Fin_Year_Code = B.Fin_Year_Code " & _
                        "                     WHERE B.GroupCode = '" & lf_SqlText(GroupId) & "' AND FiscalYear = '" & sEffectiveYear & "')"

                dsData = clsConnection.gf_ExecuteDataset(sSQL)
                With dsData
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                sEffFPeriod = .Rows(0).Item("Fin_Period_Code")
                                sEffFPeriodEnd = .Rows(0).Item(1)
                            End If
                        End With
                    End If
                End With
            End If

            ' sEffectPeriodCode holds an end-date string, not a code: it is the acquisition bound
            ' that the effective period's end must not precede. sAcqType, sAcqFY and sAcqFinancial
            ' only name that bound in the message when both kinds of acquisition exist.
            Dim sMessage As String = ""
            Dim sEffectPeriodCode As String = ""
            Dim sEffFinancial As String = ""
            Dim sAcqType As String = ""
            Dim sAcqFY As String = ""
            Dim sAcqFinancial As String = ""

            ' Quarter mode compares quarter-end dates, so any effective period in the same quarter
            ' as the bound passes. The three blocks cover subsidiary rows only, associate rows
            ' only, and both kinds. When the effective year has neither kind, no rule applies and
            ' only the year-lock check remains.
            If FMergeBusiness.clsData.TransactionYearType = "Quarter" Then
                If blnLastPeriodNewAcqPeriod And Not blnLastPeriodOpenAcqOpenBal Then
                    If Not blnOpenAssBaln Then
                        ' Subsidiary only, with no open associate at the first year end: the bound
                        ' is simply the subsidiary's quarter end. With a subsidiary quarter ending
                        ' 30 Jun 2021 and an effective quarter ending 31 Mar 2021, 30 Jun is
                        ' later, so the check fails. An effective quarter ending 30 Jun passes
                        ' because equal dates are allowed.
                        If CDate(LastQYNewAcqPeriodEnd) > CDate(sEffQYEnd) Then
                            sMessage = "Effective quarter must equal or greater than acquisition quarter"
                            ErrorProvider.SetError(cboEffectivePeriod, sMessage)

                            Return False
                        End If
                    End If
                    If blnOpenAssBaln Then
                        ' With an open associate at the first year end, the bound is chosen
                        ' between the subsidiary's quarter end and the end of the effective year's
                        ' first quarter. The later of the two is taken first, but if the
                        ' acquisition quarter ends before it, the other is used instead. Example:
                        ' subsidiary 30 Jun 2021, first quarter 31 Mar 2021, acquisition quarter
                        ' 31 Dec 2020. 30 Jun is taken, then 31 Dec < 30 Jun swaps it to 31 Mar.
                        If CDate(LastQYNewAcqPeriodEnd) >= CDate(sEffFPeriodEnd) Then
                            sEffectPeriodCode = LastQYNewAcqPeriodEnd
                            sEffFinancial = LastQYNewAcqPeriod
                            If CDate(sAcqQYEnd) < CDate(sEffectPeriodCode) Then
                                sEffectPeriodCode = sEffFPeriodEnd
                                sEffFinancial = sEffFPeriod
                            Else
                                sEffectPeriodCode = LastQYNewAcqPeriodEnd
                                sEffFinancial = LastQYNewAcqPeriod
                            End If
                        Else
                            sEffectPeriodCode = sEffFPeriodEnd
                            sEffFinancial = sEffFPeriod
                            If CDate(sAcqQYEnd) < CDate(sEffectPeriodCode) Then
                                sEffectPeriodCode = LastQYNewAcqPeriodEnd
                                sEffFinancial = LastQYNewAcqPeriod
                            Else
                                sEffectPeriodCode = sEffFPeriodEnd
                                sEffFinancial = sEffFPeriod
                            End If
                        End If
                        ' The chosen bound is tested like the simple case: only a bound later than
                        ' the effective quarter end rejects.
                        If CDate(sEffectPeriodCode) > CDate(sEffQYEnd) Then
                            sMessage = "Effective quarter must equal or greater than acquisition quarter"
                            ErrorProvider.SetError(cboEffectivePeriod, sMessage)

                            Return False
                        End If
                    End If
                End If
                If Not blnLastPeriodNewAcqPeriod And blnLastPeriodOpenAcqOpenBal Then
                    If Not blnNewAcq Then
                        ' Associate only mirrors the subsidiary-only case, with blnNewAcq taking
                        ' the place of blnOpenAssBaln in choosing between the simple check and the
                        ' two-candidate check.
                        If CDate(LastQYOpenAcqOpenEnd) > CDate(sEffQYEnd) Then
                            sMessage = "Effective quarter must equal or greater than acquisition quarter"
                            ErrorProvider.SetError(cboEffectivePeriod, sMessage)

                            Return False
                        End If

                    End If
                    If blnNewAcq Then
                        ' Unlike the subsidiary case, this first comparison uses the associate's
                        ' period end, while both candidates it chooses between are quarter ends.
                        If CDate(LastPeriodOpenAcqOpenEnd) >= CDate(sEffFPeriodEnd) Then
                            sEffectPeriodCode = LastQYOpenAcqOpenEnd
                            sEffFinancial = LastQYOpenAcqOpen
                            If CDate(sAcqQYEnd) < CDate(sEffectPeriodCode) Then
                                sEffectPeriodCode = sEffFPeriodEnd
                                sEffFinancial = sEffFPeriod
                            Else
                                sEffectPeriodCode = LastQYOpenAcqOpenEnd
                                sEffFinancial = LastQYOpenAcqOpen
                            End If
                        Else
                            sEffectPeriodCode = sEffFPeriodEnd
                            sEffFinancial = sEffFPeriod
                            If CDate(sAcqQYEnd) < CDate(sEffectPeriodCode) Then
                                sEffectPeriodCode = LastQYOpenAcqOpenEnd
                                sEffFinancial = LastQYOpenAcqOpen
                            Else
                                sEffectPeriodCode = sEffFPeriodEnd
                                sEffFinancial = sEffFPeriod
                            End If
                        End If

                        If CDate(sEffectPeriodCode) > CDate(sEffQYEnd) Then
                            sMessage = "Effective quarter must equal or greater than acquisition quarter"
                            ErrorProvider.SetError(cboEffectivePeriod, sMessage)

                            Return False
                        End If
                    End If
                End If
                If blnLastPeriodNewAcqPeriod And blnLastPeriodOpenAcqOpenBal Then
                    ' Both kinds found: start from the later of the associate and subsidiary
                    ' quarter ends, with the associate winning ties, then switch to the other if
                    ' the acquisition quarter ends before the first pick. Example: associate 30
                    ' Sep 2021, subsidiary 30 Jun 2021, acquisition quarter 31 Mar 2021. The
                    ' associate is picked first, 31 Mar < 30 Sep switches to 30 Jun, and an
                    ' effective quarter ending 31 Mar 2021 is rejected.
                    If CDate(LastQYOpenAcqOpenEnd) >= CDate(LastQYNewAcqPeriodEnd) Then
                        sEffectPeriodCode = LastQYOpenAcqOpenEnd
                        sEffFinancial = LastQYOpenAcqOpen
                        ' The labels travel with each candidate, so the message names whichever
                        ' acquisition supplied the final bound, with its fiscal year and quarter
                        ' code.
                        sAcqType = "associates"
                        sAcqFY = LastFYOpenAcqOpen
                        sAcqFinancial = LastQYOpenAcqOpen
                        If CDate(sAcqQYEnd) < CDate(sEffectPeriodCode) Then
                            sEffectPeriodCode = LastQYNewAcqPeriodEnd
                            sEffFinancial = LastQYNewAcqPeriod
                            sAcqType = "subsidiary"
                            sAcqFY = LastFYNewAcqPeriod
                            sAcqFinancial = LastQYNewAcqPeriod
                        Else
                            sEffectPeriodCode = LastQYOpenAcqOpenEnd
                            sEffFinancial = LastQYOpenAcqOpen
                            sAcqType = "associates"
                            sAcqFY = LastFYOpenAcqOpen
                            sAcqFinancial = LastQYOpenAcqOpen
                        End If
                    Else
                        ' When the subsidiary quarter end is later, the same swap runs in reverse:
                        ' it is replaced by the associate's quarter end if the acquisition quarter
                        ' ends before it.
                        sEffectPeriodCode = LastQYNewAcqPeriodEnd
                        sEffFinancial = LastQYNewAcqPeriod
                        sAcqType = "subsidiary"
                        sAcqFY = LastFYNewAcqPeriod
                        sAcqFinancial = LastQYNewAcqPeriod
                        If CDate(sAcqQYEnd) < CDate(sEffectPeriodCode) Then
                            sEffectPeriodCode = LastQYOpenAcqOpenEnd
                            sEffFinancial = LastQYOpenAcqOpen
                            sAcqType = "associates"
                            sAcqFY = LastFYOpenAcqOpen
                            sAcqFinancial = LastQYOpenAcqOpen
                        Else
                            sEffectPeriodCode = LastQYNewAcqPeriodEnd
                            sEffFinancial = LastQYNewAcqPeriod
                            sAcqType = "subsidiary"
                            sAcqFY = LastFYNewAcqPeriod
                            sAcqFinancial = LastQYNewAcqPeriod
                        End If

                    End If
                    ' Equal dates pass. Only an acquisition bound that ends after the effective
                    ' period's quarter is rejected.
                    If CDate(sEffectPeriodCode) > CDate(sEffQYEnd) Then
                        sMessage = "Effective quarter must equal or greater than " _
                                    & sAcqType & " acquisition quarter (Financial Year " _
                                    & sAcqFY & " Quarter " _
                                    & sAcqFinancial & ")"
                        ErrorProvider.SetError(cboEffectivePeriod, sMessage)

                        Return False
                    End If
                End If
            End If
            ' Period mode repeats the same three cases with period end dates instead of quarter
            ' ends, so the effective period itself, not just its quarter, must end on or after the
            ' bound. The simple cases use the EffectPeriodLessAcqPeriod resource text instead of
            ' an inline message.
            If FMergeBusiness.clsData.TransactionYearType = "Period" Then
                If blnLastPeriodNewAcqPeriod And Not blnLastPeriodOpenAcqOpenBal Then
                    If Not blnOpenAssBaln Then
                        If CDate(LastPeriodNewAcqPeriodEnd) > CDate(sEffPeriodEnd) Then
                            ErrorProvider.SetError(cboEffectivePeriod, clsError.resourcesError.GetString("EffectPeriodLessAcqPeriod"))

                            Return False
                        End If
                    End If
                    If blnOpenAssBaln Then
                        ' Same two-candidate choice as in Quarter mode. The candidates are the
                        ' subsidiary period end and the end of the effective year's first period,
                        ' and the later one is swapped for the other when the acquisition period
                        ' ends before it.
                        If CDate(LastPeriodNewAcqPeriodEnd) >= CDate(sEffFPeriodEnd) Then
                            sEffectPeriodCode = LastPeriodNewAcqPeriodEnd
                            sEffFinancial = LastPeriodNewAcqPeriod
                            If CDate(sAcqPeriodEnd) < CDate(sEffectPeriodCode) Then
                                sEffectPeriodCode = sEffFPeriodEnd
                                sEffFinancial = sEffFPeriod
                            Else
                                sEffectPeriodCode = LastPeriodNewAcqPeriodEnd
                                sEffFinancial = LastPeriodNewAcqPeriod
                            End If
                        Else
                            sEffectPeriodCode = sEffFPeriodEnd
                            sEffFinancial = sEffFPeriod
                            If CDate(sAcqPeriodEnd) < CDate(sEffectPeriodCode) Then
                                sEffectPeriodCode = LastPeriodNewAcqPeriodEnd
                                sEffFinancial = LastPeriodNewAcqPeriod
                            Else
                                sEffectPeriodCode = sEffFPeriodEnd
                                sEffFinancial = sEffFPeriod
                            End If
                        End If
                        If CDate(sEffectPeriodCode) > CDate(sEffPeriodEnd) Then
                            sMessage = "Effective period must equal or greater than acquisition period"
                            ErrorProvider.SetError(cboEffectivePeriod, sMessage)
                            Return False
                        End If
                    End If
                End If
                If Not blnLastPeriodNewAcqPeriod And blnLastPeriodOpenAcqOpenBal Then
                    If Not blnNewAcq Then
                        If CDate(LastPeriodOpenAcqOpenEnd) > CDate(sEffPeriodEnd) Then
                            ErrorProvider.SetError(cboEffectivePeriod, clsError.resourcesError.GetString("EffectPeriodLessAcqPeriod"))
                            Return False
                        End If

                    End If
                    If blnNewAcq Then
                        ' Same choice for the associate-only case, starting from the associate's
                        ' period end against the first period's end.
                        If CDate(LastPeriodOpenAcqOpenEnd) >= CDate(sEffFPeriodEnd) Then
                            sEffectPeriodCode = LastPeriodOpenAcqOpenEnd
                            sEffFinancial = LastPeriodOpenAcqOpen
                            If CDate(sAcqPeriodEnd) < CDate(sEffectPeriodCode) Then
                                sEffectPeriodCode = sEffFPeriodEnd
                                sEffFinancial = sEffFPeriod
                            Else
                                sEffectPeriodCode = LastPeriodOpenAcqOpenEnd
                                sEffFinancial = LastPeriodOpenAcqOpen
                            End If
                        Else
                            sEffectPeriodCode = sEffFPeriodEnd
                            sEffFinancial = sEffFPeriod
                            If CDate(sAcqPeriodEnd) < CDate(sEffectPeriodCode) Then
                                sEffectPeriodCode = LastPeriodOpenAcqOpenEnd
                                sEffFinancial = LastPeriodOpenAcqOpen
                            Else
                                sEffectPeriodCode = sEffFPeriodEnd
                                sEffFinancial = sEffFPeriod
                            End If
                        End If

                        If CDate(sEffectPeriodCode) > CDate(sEffPeriodEnd) Then
                            sMessage = "Effective period must equal or greater than acquisition period"
                            ErrorProvider.SetError(cboEffectivePeriod, sMessage)
                            Return False
                        End If
                    End If
                End If
                If blnLastPeriodNewAcqPeriod And blnLastPeriodOpenAcqOpenBal Then
                    If CDate(LastPeriodOpenAcqOpenEnd) >= CDate(LastPeriodNewAcqPeriodEnd) Then
                        sEffectPeriodCode = LastPeriodOpenAcqOpenEnd
                        sEffFinancial = LastPeriodOpenAcqOpen
                        sAcqType = "associates"
                        sAcqFY = LastFYOpenAcqOpen
                        ' In the both-kinds case the message shows the FiscalPeriod text from the
                        ' import row where Quarter mode shows a quarter code.
                        sAcqFinancial = LastEndDateOpenAcqOpen
                        If CDate(sAcqPeriodEnd) < CDate(sEffectPeriodCode) Then
                            sEffectPeriodCode = LastPeriodNewAcqPeriodEnd
                            sEffFinancial = LastPeriodNewAcqPeriod
                            sAcqType = "subsidiary"
                            sAcqFY = LastFYNewAcqPeriod
                            sAcqFinancial = LastEndDateNewAcqPeriod
                        Else
                            sEffectPeriodCode = LastPeriodOpenAcqOpenEnd
                            sEffFinancial = LastPeriodOpenAcqOpen
                            sAcqType = "associates"
                            sAcqFY = LastFYOpenAcqOpen
                            sAcqFinancial = LastEndDateOpenAcqOpen
                        End If

                    Else
                        sEffectPeriodCode = LastPeriodNewAcqPeriodEnd
                        sEffFinancial = LastPeriodNewAcqPeriod
                        sAcqType = "subsidiary"
                        sAcqFY = LastFYNewAcqPeriod
                        sAcqFinancial = LastEndDateNewAcqPeriod
                        If CDate(sAcqPeriodEnd) < CDate(sEffectPeriodCode) Then
                            sEffectPeriodCode = LastPeriodOpenAcqOpenEnd
                            sEffFinancial = LastPeriodOpenAcqOpen
                            sAcqType = "associates"
                            sAcqFY = LastFYOpenAcqOpen
                            sAcqFinancial = LastEndDateOpenAcqOpen
                        Else
                            sEffectPeriodCode = LastPeriodNewAcqPeriodEnd
                            sEffFinancial = LastPeriodNewAcqPeriod
                            sAcqType = "subsidiary"
                            sAcqFY = LastFYNewAcqPeriod
                            sAcqFinancial = LastEndDateNewAcqPeriod
                        End If


                    End If
                    ' Example: associate period ending 31 May 2021, subsidiary 30 Apr 2021 and
                    ' acquisition period 31 May 2021. The associate is picked and kept because 31
                    ' May is not before 31 May, so an effective period ending 30 Apr 2021 fails
                    ' with a message naming the associate.
                    If CDate(sEffectPeriodCode) > CDate(sEffPeriodEnd) Then
                        sMessage = "Effective period must equal or greater than " _
                                    & sAcqType & " acquisition period (Financial Year " _
                                    & sAcqFY & " Period " _
                                    & sAcqFinancial & ")"
                        ErrorProvider.SetError(cboEffectivePeriod, sMessage)
                        Return False
                    End If
                End If
            End If

            ' Reached only after every date rule passes; a False from gf_ValidateYearLock becomes
            ' this method's result.
            If FMergeBusiness.clsData.gf_ValidateYearLock(ErrorProvider, cboEffectivePeriod) = False Then
                Return False
            End If
            Return True

        Catch ex As Exception
            ' Any exception, including a CDate or DBNull conversion failure caused by a missing
            ' date, goes to the shared error handler and counts as a failed validation.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Converts any value to text and doubles each single quote so the value can sit inside a
    ''' quoted SQL literal; for example Q1'21 becomes Q1''21.
    ''' </summary>
    Private Shared Function lf_SqlText(ByVal oValue As Object) As String
        Return Convert.ToString(oValue).Replace("'", "''")
    End Function

#End Region
End Class
