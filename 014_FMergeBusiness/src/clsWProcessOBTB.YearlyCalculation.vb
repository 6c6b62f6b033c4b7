' Recalculates yearly balances by passing the company code held in gCompanyCode and the caller's
' subgroup, entity, period and journal codes to a stored procedure. It returns True unless an
' exception is raised, which goes to the shared error handler instead.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop.Excel
Imports Excel = Microsoft.Office.Interop.Excel
Imports FMergeControl

Partial Public Class clsWProcessOBTB
    Public Function gf_CalculateYearly(ByRef sSubGroupCode As String, ByRef sEntityCode As String, _
                                    ByRef sPeriodCode As String, ByRef sFinJournalCode As String) As Boolean
        'Purpose: recalculate balance for yearly end mark
        'Inputs:sSubGroupCode,sEntityCode,sPeriodCode,sFinJournalCode

        Try
            '-----------------------------------------------------
            gf_CalculateYearly = True

            ' All five parameters are typed Int, so each string code must hold a whole number; an
            ' empty or non-numeric code cannot convert when the parameters are sent.
            Dim pGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)      'CompanyCode
            Dim pSubGroupCode As New SqlParameter("@SubGroupCode", SqlDbType.Int) 'subgroupCode
            Dim pEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)     'entity code
            Dim pPeriodCode As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)     'period code
            Dim pJournalCode As New SqlParameter("@Fin_JournalCode", SqlDbType.Int) 'Fin_JournalCode
            Dim sSPName As String = "Movement_ReCompute_COA_Summary_Yearly"
            '-----------------------------------------------------
            pGroupCode.Value = gCompanyCode
            ' The ByRef arguments are only read here and never changed.
            pSubGroupCode.Value = sSubGroupCode
            pEntityCode.Value = sEntityCode
            pPeriodCode.Value = sPeriodCode
            pJournalCode.Value = sFinJournalCode

            '-----------------------------------------------------
            clsConnection.gf_ExecuteStoredProcedure(True, Data.CommandType.StoredProcedure, sSPName, _
                                                    pGroupCode, pSubGroupCode, pEntityCode, _
                                                    pPeriodCode, pJournalCode)

        Catch ex As Exception
            ' False is returned only when an exception reaches this point; otherwise the earlier
            ' True stands.
            gf_CalculateYearly = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

End Class
