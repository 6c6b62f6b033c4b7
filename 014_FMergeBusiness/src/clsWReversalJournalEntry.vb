' Configures the lookup controls of a reversal journal entry screen and pre-fills its share ratio
' boxes. Both gf_IntializeForm overloads give each FMerge_LookUp a connection string, base query,
' filter and return column, always filtered by gCompanyCode with single quotes doubled.
' gf_InitializeRatio then reads the Fin_Period_Code and Fin_Entity_Main_Code columns from the
' period and entity lookups. It sums share figures for that pair and writes them to the ratio
' boxes, keeping 1 and 1 when it cannot.
Imports System.Windows.Forms
Imports DrateTix

Public Class clsWReversalJournalEntry
    ''' <summary>
    ''' Copied from the global gTransactionYearType on each call to the first overload, then shown
    ''' in the period label.
    ''' </summary>
    Public pgTransactionYearType As String

    Public Function gf_IntializeForm(ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblPeriod As Label) As Boolean
        Try
            pgTransactionYearType = gTransactionYearType

            With cboGroup
                .ConnectionString = strConnection
                ' Only entities that appear as investing companies and have entity history are
                ' listed; DISTINCT removes the repeats the history join would produce.
                .SetQuerry = "Select DISTINCT Trx_Investing_Company.Investing_Company as Fin_Entity_Main_Code , M_Entity_Main.Description,Imediate_Holding_Company_Code FROM Trx_Investing_Company INNER JOIN M_Entity_Main ON Trx_Investing_Company.Investing_Company  = M_Entity_Main.Fin_Entity_Main_Code INNER JOIN Trx_Entity_History ON Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code  "
                ' Doubling single quotes keeps the company code inside its SQL string literal.
                .WhereClause = "Where M_Entity_Main.Group_Code='" & Replace(gCompanyCode, "'", "''") & "' "
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            With cboEntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK) ON Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code"
                ' Entities whose EntityTypeCode is 5 are left out of this list, unlike the group
                ' list.
                .WhereClause = "WHERE Group_Code='" & Replace(gCompanyCode, "'", "''") & "' AND EntityTypeCode <> '5' "
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"

            End With
            ' The period lookup is filled by the shared helper, which is passed an empty string as
            ' its second argument.
            clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pgTransactionYearType
            ' True is set only here; if any step throws, the error goes to the global handler and
            ' the function returns its default False.
            gf_IntializeForm = True
            Exit Function

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Sets up the goodwill and investment account lookups; neither gets an OrderBy, and exceptions
    ''' are swallowed silently.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef cboGoodwill As DrateTix.FMerge_LookUp, ByRef cboInvestment As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboGoodwill
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description FROM M_COA_LevelFour INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                             "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                             "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                             "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                             "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
                             "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                ' Goodwill accounts are wider than investment accounts: level-one codes 10 or 90,
                ' or level code 52.
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                               "      ((COA_LevelOne_Code IN (10, 90)) OR (COA_Level_Code = '52'))"  '52 = Goodwill
                .ReturnValue = "Description"
            End With

            With cboInvestment
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description FROM M_COA_LevelFour INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                             "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                             "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                             "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                             "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
                             "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                ' Investment accounts are limited to level-one code 10 only.
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND COA_LevelOne_Code = '10'"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception

        End Try
    End Function

    Public Function gf_InitializeRatio(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef txtRatioFrom As DrateTix.FMerge_NumberBox, ByRef txtRatioTo As DrateTix.FMerge_NumberBox) As Boolean
        Dim strQuery As String
        Dim ds As DataSet

        Try
            ' 1 to 1 is the default that stays when no figures are found.
            txtRatioFrom.Text = "1"
            txtRatioTo.Text = "1"

            ds = New DataSet()
            ' The outer ISNULL turns an empty match into 0, so the query returns a single row even
            ' when no goodwill records exist.
            strQuery = "SELECT ISNULL(SUM(ISNULL(ShareAvailable,0)),0), ISNULL(SUM(ISNULL(ShareHeldDisposal,0)),0) FROM Trx_Goodwill_Main A WITH (NOLOCK) " & _
                       "INNER JOIN Trx_Goodwill_Extra B WITH (NOLOCK) ON " & _
                       "     A.Fin_GoodwillCode = B.Fin_GoodwillCode WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND Fin_GoodwillType = 'W_PostAcqProfit' AND " & _
                       "      Fin_Period_Code = '" & Replace(CType(cboPeriod.Text("Fin_Period_Code"), String), "'", "''") & "' AND " & _
                       "      Entity_Code = '" & Replace(CType(cboEntity.Text("Fin_Entity_Main_Code"), String), "'", "''") & "'"

            ds = gf_ExecuteDataset(strQuery)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count() > 0 Then
                            ' A zero in either sum leaves the 1 to 1 default. For example, 500
                            ' available and 0 held for disposal keeps both boxes at 1, while 800
                            ' and 200 become the formatted values of 800 and 200.
                            If IsDBNumberNull(.Rows(0).Item(0)) = 0 Then Exit Function
                            If IsDBNumberNull(.Rows(0).Item(1)) = 0 Then Exit Function

                            txtRatioFrom.Text = FormatNumber(IsDBNumberNull(.Rows(0).Item(0)))
                            txtRatioTo.Text = FormatNumber(IsDBNumberNull(.Rows(0).Item(1)))
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' On any failure the boxes are reset to 1 and 1, and the error is not reported.
            txtRatioFrom.Text = "1"
            txtRatioTo.Text = "1"
        End Try
    End Function

End Class
