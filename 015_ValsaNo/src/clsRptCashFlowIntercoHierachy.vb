' Runs a cash flow intercompany hierarchy report screen: it fills a period lookup and its label,
' checks that a period was picked, then calls a stored procedure for the current group and period
' and passes the dataset to the report viewer. The overloads expect to be called in that order:
' initialize, validate, then process. The overridden record functions have empty bodies, so they
' return False or Nothing.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError
Imports DrateTix
Imports FMergeBusiness.clsConnection
Imports MelbeTor
Public Class clsRptCashFlowIntercoHierachy
    Inherits FMergeBusiness.clsData
    Dim gclsReport As New clsReportView
    Public pgTransactionCashFlowYearType As String

#Region "Một vài process không tồn tại với form"
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function
    Public Overrides Function gf_Validate() As Boolean

    End Function

#End Region

#Region "Overload thủ tục "
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As FMerge_LookUp, ByRef lblFromPeriod As Label) As Boolean
        Try
            ' The year type is kept in the public field and also used as the label's caption.
            pgTransactionCashFlowYearType = CashFlowTransactionYearType
            FMergeBusiness.clsExtended.gf_retrieveCashFlowLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = pgTransactionCashFlowYearType
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboFromPeriod As FMerge_LookUp) As Boolean
        Try
            ' Clearing first removes any error marker left from an earlier check.
            ErrorProvider.Clear()
            gf_Validate = True
            ' Trimming makes a period of only spaces count as empty, so the result is False.
            If cboFromPeriod.Text.Trim() = "" Then
                ErrorProvider.SetError(cboFromPeriod, resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception
        End Try
    End Function


    Public Sub gf_ProcessReport(ByRef Rpt_Container As Rpt_Container, ByRef cboFromPeriod As FMerge_LookUp)
        Try
            Dim mArrParam As SqlClient.SqlParameter
            Dim mArrParam2 As SqlClient.SqlParameter
            Dim mReportName As String
            Dim mReportPath As String
            Dim mDatasourceName As String
            Dim mstrGroup As String
            Dim mDs As DataSet

            mArrParam2 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)

            mArrParam = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)


            mReportName = "Cash Flow Interco Hierachy Listing"
            mReportPath = "Rpt_CashFlowIntercoHierachy.rdlc"
            mDatasourceName = "DS_Temp_Rpt_QuanliyingSummary"

            mArrParam2.Value = GroupId

            ' The period code comes from the lookup's Fin_Period_Code column, not from its
            ' displayed text.
            mArrParam.Value = cboFromPeriod.Text("Fin_Period_Code")


            mstrGroup = GroupName
            ' Both parameters are Int, so a non-numeric group or period code fails here and goes
            ' to the error handler.
            mDs = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_CashFlowIntercoHierachy", New System.Data.SqlClient.SqlParameter() {mArrParam2, mArrParam})

            ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, mDs, mReportName, mDatasourceName, mReportPath, mstrGroup, ""))

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

#End Region
End Class
