Imports System.Data.SqlClient

Partial Public Class clsWProcessOBTB

    ''' <summary>
    ''' The year to date figures of one group account (COA_Code) of an entity up to a period, from
    ''' its imported trial balance mapped through Trx_COAMap: Column1 and Column2 the debit and
    ''' credit of the year before the period (opening), Column3 and Column4 those up to and with the
    ''' period (closing). The four figures are also handed back through the ByRef arguments.
    ''' </summary>
    Public Function RetrieveYearToDate(ByVal sCOACode As String, ByVal sEntityCode As String, ByVal sPeriodCode As String, _
                                       ByRef decOpeningDebit As Decimal, ByRef decOpeningCredit As Decimal, _
                                       ByRef decClosingDebit As Decimal, ByRef decClosingCredit As Decimal, _
                                       ByVal sSelectType As String) As DataSet
        Dim dsYTD As DataSet
        dsYTD = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
            "SELECT ISNULL(SUM(CASE WHEN A.Fin_Period_Code < @FinPeriodCode THEN A.Debit ELSE 0 END),0), " & _
            "       ISNULL(SUM(CASE WHEN A.Fin_Period_Code < @FinPeriodCode THEN A.Credit ELSE 0 END),0), " & _
            "       ISNULL(SUM(A.Debit),0), ISNULL(SUM(A.Credit),0) " & _
            "FROM Trx_TBImport A WITH (NOLOCK) INNER JOIN Trx_COAMap B WITH (NOLOCK) ON " & _
            "     A.GroupCode = B.GroupCode AND A.EntityCode = B.EntityCode AND A.AccSource = B.AccSource " & _
            "     INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON B.Fin_COA_Code = C.Fin_COA_Code " & _
            "     INNER JOIN M_Period P WITH (NOLOCK) ON A.Fin_Period_Code = P.Fin_Period_Code " & _
            "WHERE A.GroupCode = @GroupCode AND A.EntityCode = @EntityCode AND C.COA_Code = @COACode AND " & _
            "      A.Fin_Period_Code <= @FinPeriodCode AND " & _
            "      P.Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) WHERE Fin_Period_Code = @FinPeriodCode)", _
            New SqlParameter("@GroupCode", IsDBNumberNull(gCompanyCode)), New SqlParameter("@EntityCode", IsDBNumberNull(sEntityCode)), _
            New SqlParameter("@COACode", IsDBStrNull(sCOACode)), New SqlParameter("@FinPeriodCode", IsDBNumberNull(sPeriodCode)))
        With dsYTD.Tables(0)
            If .Rows.Count > 0 Then
                decOpeningDebit = CDec(.Rows(0)(0))
                decOpeningCredit = CDec(.Rows(0)(1))
                decClosingDebit = CDec(.Rows(0)(2))
                decClosingCredit = CDec(.Rows(0)(3))
            End If
        End With
        Return dsYTD
    End Function

End Class
