Imports System.Data.SqlClient
Imports DrateTix
Imports MelbeTor

''' <summary>
''' Screen logic for goodwill and its exchange reserve.
''' </summary>
Public Class clsTrxGoodwillExchangeReserve
    Inherits clsData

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
    ''' Shows the monthly goodwill report of the entity (with its investing company) up to the
    ''' period chosen, as the monthly goodwill report does for the other types.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container, ByRef cboEntity As FMerge_LookUp, _
                                ByRef cboGroup As FMerge_LookUp, ByRef cboFromPeriod As FMerge_LookUp)
        Try
            Dim param1 As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim param2 As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim param3 As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim param4 As New SqlParameter("@sType", SqlDbType.NVarChar, 100)
            Dim param5 As New SqlParameter("@InvestingCompany", SqlDbType.Int)
            param1.Value = gCompanyCode
            param2.Value = cboEntity.Text("Fin_Entity_Main_Code")
            param3.Value = cboFromPeriod.Text("Fin_Period_Code")
            param4.Value = "W_Goodwill"
            param5.Value = cboGroup.Text("Fin_Entity_Main_Code")

            Dim lds As DataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_GoodwillMonthlyReport", param1, param2, param3, param4, param5)
            If lds.Tables.Count > 0 Then
                ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, lds, "Goodwill Report", "DS_Temp_Rpt_QuanliyingSummary", _
                                                     "Rpt_W_Goodwill_Monthly.rdlc", cboEntity.Text, ""))
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

End Class
