' Sets up the controls of a segment-discontinue screen: three overloads of gf_IntializeForm fill
' lookups or a currency-rate grid. The lookups are given connection, query, filter and order
' parts, while the grid overload runs its own queries through gf_ExecuteDataset. State is shared
' through gCompanyCode, strConnection and pgTransactionYearType; the first overload copies
' gTransactionYearType into pgTransactionYearType, and the grid overload reads that value to pick
' its headers and query. So the first overload must run before the grid one. The other two
' overloads send any exception to gclsError.gf_ErrorHandler.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports DrateTix
Imports DrateTix.clsExtend
Imports Microsoft.VisualBasic

Partial Public Class clsWSegmentDiscontinue : Inherits clsWProcessTB
    Private pclsError As New clsError

    ''' <summary>What failed in gf_ValidateRecordsBeforeImport: the file or its segments.</summary>
    Public Enum clsEnum
        ''' <summary>
        ''' Values start at 1, so a zero or unset value matches neither member.
        ''' </summary>
        ErrorFile = 1
        ErrorSegment = 2
    End Enum

#Region "Windows API Functions for Caption"

    ''' <summary>
    ''' The user32 GetWindowThreadProcessId is bound by its exact ANSI name, with no A/W suffix
    ''' lookup. It returns the window's thread id and writes the owning process id into the ByRef
    ''' argument.
    ''' </summary>
    <DllImport("user32", SetLastError:=True, CharSet:=CharSet.Ansi, ExactSpelling:=True)> _
    Private Shared Function GetWindowThreadProcessId(ByVal hWnd As Integer, ByRef lpdwProcessId As IntPtr) As IntPtr
    End Function

#End Region

    ''' <summary>
    ''' Sets up the entity lookup and the period lookup, and shows the year type in a label. The
    ''' lookups run their queries themselves from the parts set here.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp, _
                                    ByRef cboPeriod As FMerge_LookUp, _
                                    ByRef lblPeriod As Label) As Boolean
        ' The grid overload branches on pgTransactionYearType, so it reads an empty or stale value
        ' unless this line has run first.
        pgTransactionYearType = gTransactionYearType

        With cboEntity
            .ConnectionString = strConnection
            ' The holding company code is taken once per entity, so DISTINCT gives one row per
            ' entity even when its history rows have different holding companies.
            .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description " & _
                            ", (SELECT MAX(H.Imediate_Holding_Company_Code) FROM Trx_Entity_History H WITH (NOLOCK)" & _
                            " WHERE H.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code) AS Imediate_Holding_Company_Code" & _
                         " FROM M_Entity_Main WITH (NOLOCK) " & _
                         " INNER JOIN Trx_Entity_History WITH (NOLOCK) " & _
                         " ON M_Entity_Main.Fin_Entity_Main_Code=Trx_Entity_History.Fin_Entity_Main_Code "

            ' Quotes in the group code are doubled so the value stays one SQL literal. Entities
            ' whose history has type 4 or 6 are left out. Because of the join, an entity with no
            ' history row never appears.
            .WhereClause = "Where Group_Code='" & Replace(gCompanyCode, "'", "''") & "' AND Trx_Entity_History.EntityTypeCode NOT IN (4,6) "
            .OrderBy = "ORDER BY M_Entity_Main.Description"
            ' The lookup gives back the Description column as its value, so callers read codes
            ' such as Fin_Entity_Main_Code through Text with a column name.
            .ReturnValue = "Description"
        End With

        Call gf_retrieveLookUpPeriod(cboPeriod, "")
        ' The label shows the year type, so the user knows whether the chosen period stands for a
        ' year, a quarter or a single period.
        lblPeriod.Text = pgTransactionYearType

    End Function

    ''' <summary>
    ''' Builds the currency grid and fills it for the chosen entity and period, in two passes. The
    ''' first query gives one row per year, quarter or period up to the chosen period, with the
    ''' entity's currency and its default Rate in both rate columns. The second pass replaces those
    ''' rates with any stored in M_CurrencyDetail.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef dgvCurrency As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboPeriod As FMerge_LookUp, _
                                     ByRef cboEntity As FMerge_LookUp) As Boolean

        Try
            With dgvCurrency
                ' Clearing first lets the form call this again without duplicating columns. The
                ' fill loop later writes Cells(0) to Cells(6) by position, so the insert order
                ' below must match it.
                If dgvCurrency.Columns.Count > 0 Then dgvCurrency.Columns.Clear()

                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).Name = "Fin_CurrencyCode"
                .Columns(0).HeaderText = "Fin_CurrencyCode"
                .Columns(0).Visible = False

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(1).Name = "CurrencyCode"
                .Columns(1).HeaderText = "Currency Code"
                ' The width is the header's character count, 13 for "Currency Code". The column is
                ' hidden anyway.
                .Columns(1).Width = Len(.Columns(1).HeaderText)
                .Columns(1).ReadOnly = True
                .Columns(1).Visible = False

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(2).Name = "Description"
                .Columns(2).HeaderText = "Description"
                ' 11 characters times 22 gives 242.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 22
                .Columns(2).ReadOnly = True

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(3).Name = "Fin_Period_Code"
                .Columns(3).HeaderText = "Code"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 2
                .Columns(3).ReadOnly = True
                .Columns(3).Visible = False

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(4).Name = "FiscalPeriod"
                ' Each header is padded to seven characters, so the width below is 7 × 18 = 126
                ' whichever year type is set.
                If pgTransactionYearType = "Year" Then
                    .Columns(4).HeaderText = "Year   "
                ElseIf pgTransactionYearType = "Quarter" Then
                    .Columns(4).HeaderText = "Quarter"
                Else
                    .Columns(4).HeaderText = "Period "
                End If
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 18
                .Columns(4).ReadOnly = True

                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).Name = "Closing_Rate"
                .Columns(5).HeaderText = "Closing Rate"
                ' 12 characters times 12 gives 144; the Average Rate column below gets 12 × 10 =
                ' 120.
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 12

                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).Name = "Average_Rate"
                .Columns(6).HeaderText = "Average Rate"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 10

                .AddNumberBox(True, 13, 0)

                ' Rows come only from the query, so the user cannot add a blank row.
                .AllowUserToAddRows = False
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            End With

            Dim strSQLQuery As String = ""
            Dim intCounter As Integer = 0

            ' Year mode: the CTE keeps, for each year of the group, its highest period code, so
            ' each year appears once and carries its last period. The outer filter keeps the year
            ' that contains the chosen period and only those rows whose period code is not above
            ' the chosen one.
            If pgTransactionYearType = "Year" Then
                strSQLQuery = "WITH #Year(Fin_Year_Code, Fin_Period_Code) AS " & _
                                "    ( " & vbTab & _
                                "        SELECT M_Year.Fin_Year_Code, MAX(M_Period.Fin_Period_Code) AS MaxFinPeriodCode " & _
                                "        FROM M_Year WITH (NOLOCK) LEFT OUTER JOIN M_Period WITH (NOLOCK) ON " & _
                                "             M_Year.Fin_Year_Code = M_Period.Fin_Year_Code " & _
                                "        WHERE M_Period.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' " & _
                                "        GROUP BY M_Year.Fin_Year_Code " & _
                                "    ) " & _
                                "SELECT M_Currency.Fin_CurrencyCode, CurrencyCode, M_Currency.Description, Fin_Period_Code, " & _
                                "       FiscalYear AS FiscalPeriod, Rate AS ClosingRate, Rate AS AverageRate " & _
                                "FROM #Year INNER JOIN M_Year WITH (NOLOCK) ON #Year.Fin_Year_Code = M_Year.FIn_Year_Code " & _
                                "     INNER JOIN M_Entity_Main WITH (NOLOCK) ON M_Year.GroupCode = Group_Code " & _
                                "     INNER JOIN M_Currency WITH (NOLOCK) ON " & _
                                "     M_Entity_Main.Fin_CurrencyCode = M_Currency.Fin_CurrencyCode " & _
                                "WHERE M_Year.Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                                "                              WHERE Fin_Period_Code = '" & Replace(CStr(IsDBNumberNothing(cboPeriod.Text("Fin_Period_Code"))), "'", "''") & "') AND " & _
                                "      Fin_Entity_Main_Code = '" & Replace(CStr(IsDBNumberNothing(cboEntity.Text("Fin_Entity_Main_Code"))), "'", "''") & "' AND " & _
                                "      Fin_Period_Code <= '" & Replace(CStr(IsDBNumberNothing(cboPeriod.Text("Fin_Period_Code"))), "'", "''") & "'"

            ElseIf pgTransactionYearType = "Quarter" Then
                ' Quarter mode works the same way per year and quarter: each quarter is shown by
                ' its highest period code, limited to the chosen period's year and to codes up to
                ' the chosen one, and sorted by StartDate.
                strSQLQuery = "WITH tblQuarter (Fin_Year_Code, Fin_Quater_Code, Fin_Period_Code) AS " & _
                                "    ( " & _
                                "        SELECT M_Year.Fin_Year_Code, M_Period.Fin_Quater_Code, MAX(M_Period.Fin_Period_Code) AS MaxFinPeriodCode " & _
                                "        FROM M_Year WITH (NOLOCK) INNER JOIN M_Period WITH (NOLOCK) ON " & _
                                "             M_Year.Fin_Year_Code = M_Period.Fin_Year_Code " & _
                                "        WHERE M_Period.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' " & _
                                "        GROUP BY M_Year.Fin_Year_Code, M_Period.Fin_Quater_Code " & _
                                "    ) " & _
                                "SELECT M_Currency.Fin_CurrencyCode, CurrencyCode, M_Currency.Description, M_Period.Fin_Period_Code, " & _
                                "       M_Period.Fin_Quater_Code AS FiscalPeriod, Rate AS ClosingRate, Rate AS AverageRate " & _
                                "FROM tblQuarter INNER JOIN M_Period WITH (NOLOCK) ON tblQuarter.Fin_Period_Code = M_Period.Fin_Period_Code " & _
                                "     INNER JOIN M_Entity_Main WITH (NOLOCK) ON M_Period.GroupCode = Group_Code " & _
                                "     INNER JOIN M_Currency WITH (NOLOCK) ON M_Entity_Main.Fin_CurrencyCode = M_Currency.Fin_CurrencyCode " & _
                                "WHERE M_Period.Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                                "                                WHERE Fin_Period_Code = '" & Replace(CStr(IsDBNumberNothing(cboPeriod.Text("Fin_Period_Code"))), "'", "''") & "') AND " & _
                                "      Fin_Entity_Main_Code = '" & Replace(CStr(IsDBNumberNothing(cboEntity.Text("Fin_Entity_Main_Code"))), "'", "''") & "' AND " & _
                                "      M_Period.Fin_Period_Code <= '" & Replace(CStr(IsDBNumberNothing(cboPeriod.Text("Fin_Period_Code"))), "'", "''") & "' " & _
                                "ORDER BY StartDate"
            Else
                ' Any other type lists every period of the chosen period's year, up to and
                ' including the chosen period, ordered by StartDate.
                strSQLQuery = "SELECT M_Currency.Fin_CurrencyCode, CurrencyCode, M_Currency.Description, Fin_Period_Code, " & _
                                "       FiscalPeriod, Rate AS ClosingRate, Rate AS AverageRate " & _
                                "FROM M_Period WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON M_Period.GroupCode = Group_Code " & _
                                "     INNER JOIN M_Currency WITH (NOLOCK) ON M_Entity_Main.Fin_CurrencyCode = M_Currency.Fin_CurrencyCode " & _
                                "WHERE M_Period.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                                "      Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                                "                       WHERE Fin_Period_Code = '" & Replace(CStr(IsDBNumberNothing(cboPeriod.Text("Fin_Period_Code"))), "'", "''") & "')  AND " & _
                                "      Fin_Entity_Main_Code = '" & Replace(CStr(IsDBNumberNothing(cboEntity.Text("Fin_Entity_Main_Code"))), "'", "''") & "' AND " & _
                                "      Fin_Period_Code <= '" & Replace(CStr(IsDBNumberNothing(cboPeriod.Text("Fin_Period_Code"))), "'", "''") & "' " & _
                                "ORDER BY StartDate"
            End If

            ' All three queries return the same seven columns, so the fill loop below works for
            ' every mode.
            Dim dsCurrency As DataSet = gf_ExecuteDataset(strSQLQuery)

            With dsCurrency
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' All rows are added in one call and then filled by index, so grid row
                            ' i always matches table row i.
                            dgvCurrency.Rows.Add(.Rows.Count)
                            For intCounter = 0 To .Rows.Count - 1
                                With .Rows(intCounter)
                                    dgvCurrency.Rows(intCounter).Cells(0).Value = .Item("Fin_CurrencyCode")
                                    dgvCurrency.Rows(intCounter).Cells(1).Value = .Item("CurrencyCode")
                                    dgvCurrency.Rows(intCounter).Cells(2).Value = .Item("Description")
                                    dgvCurrency.Rows(intCounter).Cells(3).Value = .Item("Fin_Period_Code")
                                    dgvCurrency.Rows(intCounter).Cells(4).Value = .Item("FiscalPeriod")
                                    dgvCurrency.Rows(intCounter).Cells(5).Value = gf_NumBoxFormatNumber(.Item("ClosingRate"))
                                    dgvCurrency.Rows(intCounter).Cells(6).Value = gf_NumBoxFormatNumber(.Item("AverageRate"))
                                End With
                            Next intCounter
                        End If
                    End With
                End If
            End With
            ' Second pass: for each row with a non-zero period code, stored rates for that
            ' currency and period overwrite the default Rate. Only the first matching detail row
            ' is used; a row with no match keeps the default.
            If dgvCurrency.Rows.Count > 0 Then
                For intCounter = 0 To dgvCurrency.Rows.Count - 1
                    If IsDBNumberNothing(dgvCurrency.Rows(intCounter).Cells("Fin_Period_Code").Value) <> 0 Then
                        strSQLQuery = "SELECT * FROM M_CurrencyDetail WITH (NOLOCK) WHERE Fin_CurrencyCode = '" & _
                                        Replace(CStr(IsDBNumberNothing(dgvCurrency.Rows(intCounter).Cells("Fin_CurrencyCode").Value)), "'", "''") & "' AND " & _
                                        "      Fin_Period_Code = '" & Replace(CStr(dgvCurrency.Rows(intCounter).Cells("Fin_Period_Code").Value), "'", "''") & "'"
                        ' The previous dataset is disposed before the variable is pointed at the
                        ' next query's result.
                        dsCurrency.Dispose()
                        dsCurrency = gf_ExecuteDataset(strSQLQuery)
                        With dsCurrency
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        dgvCurrency.Rows(intCounter).Cells("Closing_Rate").Value = _
                                            gf_NumBoxFormatNumber(.Rows(0).Item("Closing_Rate"))
                                        dgvCurrency.Rows(intCounter).Cells("Average_Rate").Value = _
                                            gf_NumBoxFormatNumber(.Rows(0).Item("Average_Rate"))
                                    End If
                                End With
                            End If
                        End With
                    End If
                Next
            End If
        Catch ex As Exception
            ' Any failure, whether in building columns, querying or filling, is passed to the
            ' handler with True, and the grid may stay partly filled.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Sets up the description lookup to list the names of earlier imports for the chosen entity,
    ''' for periods up to the chosen one. The multiple-period checkbox decides which import methods
    ''' are listed.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp, _
                                    ByRef cboPeriod As FMerge_LookUp, _
                                    ByRef chkMultiple As CheckBox, _
                                    ByRef cboDescription As FMerge_LookUp) As Boolean

        Try
            With cboDescription
                .ConnectionString = strConnection
                .SetQuerry = "SELECT DISTINCT ImportDescription AS Description " & _
                             "FROM Trx_COA_SegmentDiscontinue_Main WITH (NOLOCK) "
                ' Checked: the import method must be blank or 'Multiple Period', and the import
                ' period must be blank or zero, or equal to the chosen period. For example, a
                ' 'Multiple Period' import saved for another period is hidden.
                If chkMultiple.Checked Then
                    .WhereClause = "WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                                   "      EntityCode = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' AND " & _
                                   "      Fin_Period_Code <= '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "' AND " & _
                                   "      (ISNULL(ImportMethod,'') = '' OR ISNULL(ImportMethod,'') = 'Multiple Period') AND " & _
                                   "      (ISNULL(ImportPeriod,0) = 0 OR ISNULL(ImportPeriod,0) = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "') AND " & _
                                   "      ISNULL(ImportDescription,'') <> ''"
                Else
                    ' Unchecked: the import method must be blank or 'Single Period', and the
                    ' import period is not checked. So a 'Single Period' import from an earlier
                    ' period shows up here and never in the checked list.
                    .WhereClause = "WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                                   "      EntityCode = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' AND " & _
                                   "      Fin_Period_Code <= '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "' AND " & _
                                   "      (ISNULL(ImportMethod,'') = '' OR ISNULL(ImportMethod,'') = 'Single Period') AND " & _
                                   "      ISNULL(ImportDescription,'') <> ''"
                End If
                ' Both branches leave out blank descriptions, and DISTINCT means each name shows
                ' once even when many imports share it.
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

End Class
