' Prepares lookup controls by giving each one a connection string, a base SELECT, a WHERE clause
' scoped to the current GroupId, an ORDER BY and the name of the column to return. The entity
' lookup reads entity history joined to entity master rows, and the year lookup reads year rows.
' The ten-control overload fills chart-of-accounts lookups filtered by level-one code ranges, plus
' one tax rate lookup. No query is executed here; each method only assigns properties on the
' controls it receives.
Imports DrateTix
Imports FMergeBusiness

Partial Public Class clsMInvTranSetupMain
    Inherits clsData

    ''' <summary>
    ''' Sets up an entity lookup that lists only entities appearing in the entity history for the
    ''' current group.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp) As Boolean
        Try
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                ' The INNER JOIN drops history rows with no matching entity master row. NOLOCK
                ' reads without taking shared locks, so rows still being written can be seen.
                .SetQuerry = _
                        "SELECT Trx_Entity_History.Fin_Entity_Main_Code, " & _
                            "M_Entity_Main.Description,        " & _
                            "ISNULL(M_Entity_Main.SubGroup_Code,'') AS SubGroup_Code " & _
                        "FROM Trx_Entity_History WITH (NOLOCK) " & _
                            "INNER JOIN M_Entity_Main WITH (NOLOCK) ON      " & _
                                "Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"

                ' A single entity can have many history rows, so the GROUP BY collapses them into
                ' one row per entity code, description and subgroup.
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' " & _
                    "GROUP BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"

                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"

            End With
        Catch ex As Exception
            ' The True flag is passed through unchanged to the shared error handler.
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Sets up a fiscal-year lookup for the current group; it exposes the FiscalYear text.
    ''' </summary>
    Private Function gf_IntializeFilterYr(ByRef cboYearFilter As FMerge_LookUp) As Boolean

        Try
            With cboYearFilter
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = _
                        "SELECT Fin_Year_Code, " & _
                            "FiscalYear, " & _
                            "StartDate " & _
                        "FROM M_Year WITH (NOLOCK) "

                .WhereClause = "WHERE GroupCode = '" & GroupId & "' "

                ' Sorting by StartDate lists years in calendar order, not in code order.
                .OrderBy = "ORDER BY StartDate"
                .ReturnValue = "FiscalYear"

            End With
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Sets up nine account lookups and one tax rate lookup. iType switches the account range for
    ''' the purchase/original-cost lookup and the unrealised-profit lookup.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef iType As Int32, ByRef cboSales As FMerge_LookUp, _
                                     ByRef cboPurchaseOriCost As FMerge_LookUp, ByRef cboOriAccDepn As FMerge_LookUp, _
                                     ByRef cboUnrealProf As FMerge_LookUp, ByRef cboTaxRateCategory As FMerge_LookUp, _
                                     ByRef cboDeferTax As FMerge_LookUp, ByRef cboTaxExp As FMerge_LookUp, _
                                     ByRef cboDepn As FMerge_LookUp, ByRef cboAccDepn As FMerge_LookUp, _
                                     ByRef cboTaxExpRealisation As FMerge_LookUp _
                                     ) As Boolean
        Try
            ' Every lookup except the tax rate one reuses strSQL and shows Level4 as its
            ' Description.
            Dim strSQL As String, strSQLWhereClause As String, strSQLWhereClause2 As String
            strSQL = _
                    "SELECT Fin_COA_Code, " & _
                        "COA_Code, " & _
                        "Level4 AS Description " & _
                    "FROM ListCOA WITH (NOLOCK) "

            'COA Lvl 1 = 60 - 96 (Income, Cost of Goods Sold & Opex)
            strSQLWhereClause = _
                    "WHERE GroupCode = '" & GroupId & "' " & _
                        "AND COA_LevelOne_Code BETWEEN '60' AND '96' " & _
                        "AND COA_LevelOne_Code <> '95'"

            'COA Lvl 1 = 10 - 40 (Assets)
            strSQLWhereClause2 = _
                    "WHERE GroupCode = '" & GroupId & "' " & _
                        "AND COA_LevelOne_Code BETWEEN '10' AND '40'"

            ' Level-one codes are compared as text. '95' lies between '60' and '96', which is why
            ' the sales filter has to exclude it separately.
            With cboSales
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = strSQL
                .WhereClause = strSQLWhereClause
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"

            End With

            With cboPurchaseOriCost
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = strSQL
                ' When iType is 0, this lookup uses the income/expense range. Any other value
                ' switches it to the 10–40 asset range.
                If iType = 0 Then
                    .WhereClause = strSQLWhereClause
                Else
                    .WhereClause = strSQLWhereClause2
                End If
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"

            End With

            With cboOriAccDepn
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = strSQL
                .WhereClause = strSQLWhereClause2
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"

            End With

            With cboUnrealProf
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = strSQL
                ' This branch runs the opposite way to the purchase lookup. iType 0 gives the
                ' narrower 10–36 range, and any other value gives the income/expense range.
                If iType = 0 Then
                    .WhereClause = _
                            "WHERE GroupCode = '" & GroupId & "' " & _
                                "AND COA_LevelOne_Code BETWEEN '10' AND '36'"
                Else
                    .WhereClause = strSQLWhereClause
                End If

                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"

            End With

            ' Tax rates come from their own table and are sorted by Code rather than COA_Code.
            With cboTaxRateCategory
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = _
                        "SELECT Fin_TaxRateCode, " & _
                            "Code, " & _
                            "Description " & _
                        "FROM M_TaxRate_Main WITH (NOLOCK) "

                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"

                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"

            End With

            With cboDeferTax
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = strSQL
                .WhereClause = strSQLWhereClause2
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"

            End With

            ' The list is limited to '93' and '95'. That includes '95', which the general
            ' income/expense filter leaves out.
            With cboTaxExp
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = strSQL
                .WhereClause = _
                        "WHERE GroupCode = '" & GroupId & "' " & _
                            "AND COA_LevelOne_Code IN ('93', '95')"

                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"

            End With

            ' This is the only lookup checked for Nothing, so callers may pass Nothing to skip it.
            ' When present, it gets the same filter as the tax expense lookup.
            If Not cboTaxExpRealisation Is Nothing Then
                With cboTaxExpRealisation
                    .ConnectionString = clsConnection.strConnection
                    .SetQuerry = strSQL
                    .WhereClause = _
                            "WHERE GroupCode = '" & GroupId & "' " & _
                                "AND COA_LevelOne_Code IN ('93', '95')"

                    .OrderBy = "ORDER BY COA_Code"
                    .ReturnValue = "Description"

                End With
            End If

            ' The '70' to '93' range sits inside the income/expense range but leaves out '60' to
            ' '69' and everything above '93'.
            With cboDepn
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = strSQL
                .WhereClause = _
                        "WHERE GroupCode = '" & GroupId & "' " & _
                            "AND COA_LevelOne_Code BETWEEN '70' AND '93'"

                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"

            End With

            ' This range matches strSQLWhereClause2, but the clause is written out again here
            ' instead of reusing that variable.
            With cboAccDepn
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = strSQL
                .WhereClause = _
                        "WHERE GroupCode = '" & GroupId & "' " & _
                            "AND COA_LevelOne_Code BETWEEN '10' AND '40'"

                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"

            End With

        Catch ex As Exception
        End Try
    End Function

End Class
