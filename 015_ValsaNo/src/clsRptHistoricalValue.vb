' Builds the historical value report for every entity the user ticks in a grid. Each ticked row
' runs Movement_HistoricalValue_Process in its own transaction, and the result sets are merged
' into one DataSet. That DataSet is passed once to the report viewer with the
' Rpt_HistoricalRate.rdlc layout. Each row's grouping plan is 0 when All is ticked, or otherwise
' the value in the Tag of the row's GroupingPlan cell.
Option Explicit On
Imports FMergeBusiness
Imports MelbeTor
Public Class clsRptHistoricalValue
    Inherits FMergeBusiness.clsData
    Dim gclsReport As New clsReportView

#Region " Component Designer Generated Methods "
    Dim pgTransactionYearType As String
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
    ''' <summary>
    ''' The group and period parameters are set once, before the loop. The entity and plan parameter
    ''' values are overwritten for each ticked row, so the same parameter objects are reused for
    ''' every procedure call.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef MdiMain As System.Windows.Forms.Form, ByRef Rpt_Container As MelbeTor.Rpt_Container, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp)
        Dim dtResult As New DataSet
        Dim dtReport As New DataSet
        Dim bInTrans As Boolean = False
        Try
            Dim sqlParameterGroupName As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sqlParameterEntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim sqlParameterFinPeriodCode As New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim sqlParameterGroupingPlan As New SqlClient.SqlParameter("@Fin_HistoricalValuePlanCode", SqlDbType.Int)
            Dim sqlParameterIsReport As New SqlClient.SqlParameter("@bIsReport", SqlDbType.Bit)
            Dim strStoreProcedureName As String = "Movement_HistoricalValue_Process"
            Dim strStoreReport As String = "Rpt_HistoricalRate.rdlc"
            Dim strStoreProcedureforReport As String
            Dim strReportName As String
            Dim i As Integer
            strStoreProcedureforReport = "DS_Temp_Rpt_QuanliyingSummary"
            strReportName = "Reinstatement of Historical Value Supporting Schedule Report"

            sqlParameterGroupName.Value = clsData.GroupId
            sqlParameterFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            With dgvDetails
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Unticked rows are skipped. For example, with rows 0 and 2 ticked out of
                        ' three, the procedure runs twice and the report gets both results merged.
                        If .Rows(i).Cells("Select").Value = True Then
                            sqlParameterEntityCode.Value = .Rows(i).Cells("Fin_Entity_Main_Code").Value
                            If .Rows(i).Cells("All").Value = True Then
                                sqlParameterGroupingPlan.Value = 0
                            Else
                                sqlParameterGroupingPlan.Value = .Rows(i).Cells("GroupingPlan").Tag
                            End If
                            sqlParameterIsReport.Value = True
                            ' Each call is committed on its own, so rows processed before a
                            ' failure stay committed. bInTrans tells the catch block whether a
                            ' transaction is still open and must be rolled back.
                            clsConnection.gf_BeginTrans()
                            bInTrans = True
                            dtResult = clsConnection.gf_ExecuteStoredProcedureDataSet(True, CommandType.StoredProcedure, strStoreProcedureName, sqlParameterGroupName, sqlParameterEntityCode, sqlParameterFinPeriodCode, sqlParameterGroupingPlan, sqlParameterIsReport)

                            clsConnection.gf_CommitTrans()
                            bInTrans = False
                            ' Merge copies the rows into dtReport, so clearing dtResult afterwards
                            ' leaves the accumulated report data untouched.
                            dtReport.Merge(dtResult)
                            dtResult.Clear()
                        End If
                    Next
                End If
            End With
            ' When no row is ticked, nothing is merged, dtReport has no tables and no report is
            ' shown.
            If dtReport.Tables.Count > 0 Then
                clsData.ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dtReport, strReportName, strStoreProcedureforReport, strStoreReport, clsData.GroupName, ""))
            End If
        Catch ex As Exception
            If bInTrans Then clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub
#End Region
End Class
