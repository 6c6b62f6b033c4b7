' Finds the last fiscal period of the year before CurrentYear, and attaches a lookup list or
' number box to the grid cell the user clicked, on top of clsData. Both routines work from the
' current GroupId. Both double any single quotes in their inputs before putting them into SQL. The
' lookup lists come from M_Period and show quarters or periods depending on the clicked row's
' DataFormat.
Imports FMergeBusiness

Partial Public Class clsTrxDataExtractExportConsol
    Inherits clsData

    Private pclsAutomationCOA As New RalviRel.clsAutomationCOA

    ''' <summary>
    ''' None of these clsData overrides sets a result, so each returns its type's default value
    ''' (False or Nothing).
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
    End Function

    Public Overrides Function gf_Validate() As Boolean
    End Function


    ''' <summary>
    ''' Get Previous Year Maximum Period from M_FiscalPeriodGroupId
    ''' </summary>
    ''' <returns>return Previous Year Maximum Period string</returns>
    ''' <remarks>
    '''     * Use M_Year table to find the previous fiscal year.
    '''     * Get fiscal year from CurrentYear (not from the form's combobox).
    '''     * Handles a current year at its beginning period while the previous year has many periods.
    ''' </remarks>
    Private Function gf_PreviousYrMaxPeriod() As String
        Dim strReturn As String
        Dim strSql As String
        Dim ds As DataSet
        Dim strYear As String
        Dim strGroupId As String


        Try
            strReturn = ""
            ds = New DataSet
            strYear = CurrentYear
            ' Doubling single quotes keeps a value such as 24'A inside the SQL literal as 24''A.
            strYear = strYear.Replace("'", "''")
            strGroupId = CStr(GroupId).Replace("'", "''")
            'Sort by Fiscal Period Description.
            strSql = "SELECT ISNULL((SELECT FiscalPeriod " & _
                                "FROM M_Period WITH (NOLOCK) " & _
                                "WHERE GroupCode = '" & strGroupId & "' " & _
                                "AND       StartDate = (SELECT MAX(StartDate) " & _
                                "FROM M_Period WITH (NOLOCK)                    " & _
                                "WHERE GroupCode = '" & strGroupId & "' " & _
                                "AND                          Fin_Year_Code = ((SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK)                                            " & _
                                "WHERE GroupCode = '" & strGroupId & "' " & _
                                "AND                                                  StartDate = (SELECT MAX(StartDate) FROM M_Year WITH(NOLOCK)                                                               " & _
                                "WHERE GroupCode = '" & strGroupId & "' " & _
                                "AND                                                                     StartDate <                                                                     " & _
                                "(SELECT StartDate FROM M_Year WITH (NOLOCK)                                                                      " & _
                                "WHERE GroupCode = '" & strGroupId & "' " & _
                                "AND                                                                            FiscalYear = '" & strYear & "')))))),'')"

            ' Read inside-out, the query does five things: it takes the StartDate of CurrentYear's
            ' M_Year row, then the latest M_Year StartDate before it, then that year's
            ' Fin_Year_Code, then the latest M_Period StartDate in that year, and finally that
            ' period's FiscalPeriod. For example, if years A, B and C start in that order and
            ' CurrentYear is C, year B is chosen and its last-starting period, say 12, is
            ' returned. If no earlier year exists, the chain yields NULL and ISNULL turns it into
            ' an empty string.
            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSql)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            strReturn = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(0).Item(0))
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Any failure ends here and returns an empty string, which is the same result as
            ' having no previous year. This includes a subquery that returns more than one row
            ' where '=' needs exactly one.
            strReturn = ""
        End Try
        Return strReturn
    End Function

  
    '-------------------------------------------------------------------------------
    ' Add Lookupdata to datagridColumn.
    '-------------------------------------------------------------------------------
    Public Sub gf_DatagridLookupColumn(ByRef dgEntities As DrateTix.FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef iClickRow As Integer)
        Dim strSql As String
        Dim strCondition As String
        Dim strName As String
        Dim strGroupId As String
        Try
            strCondition = ""
            strName = ""
            strGroupId = CStr(GroupId).Replace("'", "''")
            ' Only columns 7 and 8 get an editor, and any other column is left as it is. Although
            ' the column and row are passed ByRef, they are never changed.
            Select Case iClickColumn
                Case 7
                    ' A row whose DataFormat matches one of these four codes gets a quarter list
                    ' instead of a period list.
                    If dgEntities.Rows(iClickRow).Cells("DataFormat").Value = "1276" _
                        Or dgEntities.Rows(iClickRow).Cells("DataFormat").Value = "2276" _
                        Or dgEntities.Rows(iClickRow).Cells("DataFormat").Value = "4650" _
                        Or dgEntities.Rows(iClickRow).Cells("DataFormat").Value = "4765" Then
                        strName = "Quarter"
                        strSql = "SELECT Fin_Quater_Code AS FiscalPeriod, Fin_Quater_Code AS Quarter FROM M_Period WITH (NOLOCK)"
                        ' GROUP BY collapses quarter codes that repeat across years into one entry
                        ' each. The numeric cast sorts them 1, 2, 10 instead of the text order 1,
                        ' 10, 2.
                        strCondition = "WHERE GroupCode = '" & strGroupId & "' GROUP BY Fin_Quater_Code " & _
                                        " ORDER BY CAST(Fin_Quater_Code AS NUMERIC(22,0))"
                        dgEntities.AddLookupData(dgEntities.Columns(iClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, strSql, strCondition, strName, "", "", "", True)
                    Else
                        strName = "Period"
                        strSql = "SELECT FiscalPeriod, FiscalPeriod AS Period FROM M_Period WITH (NOLOCK)"
                        ' The same grouping and numeric ordering apply to period codes.
                        strCondition = "WHERE GroupCode = '" & strGroupId & "' GROUP BY FiscalPeriod ORDER BY CAST(FiscalPeriod AS NUMERIC(22,0))"
                        ' This is the same call as in the quarter branch; only the query,
                        ' condition and list title differ.
                        dgEntities.AddLookupData(dgEntities.Columns(iClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, strSql, strCondition, strName, "", "", "", True)
                    End If
                Case 8
                    ' Column 8 takes a numeric entry box instead of a lookup list.
                    dgEntities.AddNumberBox(False, 0, 0)
                Case Else
            End Select

        Catch ex As Exception
            ' Errors go to the shared error handler instead of reaching the caller. One example is
            ' the ArgumentException raised when the grid has no DataFormat column.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
End Class
