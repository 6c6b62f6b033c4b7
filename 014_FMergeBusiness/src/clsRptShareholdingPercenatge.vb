' Produces a shareholding percentage listing for one financial period. gf_IntializeForm fills the
' period lookup and the year-type label, gf_Validate requires a period, and gf_ProcessReport runs
' the report procedure for the current group and the chosen period. The report subtitle combines a
' resource string with the period's end date, which is fetched through a clsPeriod instance.
Imports System.Math
Imports MelbeTor
Imports Microsoft.VisualBasic

Public Class clsRptShareholdingPercenatge
    Inherits clsData
    'Declaration
    Private gclsReport As New MelbeTor.clsReportView
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Used only to look up the chosen period's end date for the report subtitle.
    ''' </summary>
    Private pclsPeriod As New clsPeriod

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

    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef lblFromPeriod As Label) As Boolean
        Try
            pgTransactionYearType = gTransactionYearType
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = pgTransactionYearType
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Clears old errors, then fails only when no period is selected, placing the message on that
    ''' lookup.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider,
                              ByRef cboFromPeriod As DrateTix.FMerge_LookUp) As Boolean


        Try
            ErrorProvider.Clear()
            gf_Validate = True

            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception

        End Try
    End Function

    Public Sub gf_ProcessReport(ByRef Rpt_Container As MelbeTor.Rpt_Container,
                                ByRef cboFromPeriod As DrateTix.FMerge_LookUp)


        Dim dstData As DataSet
        Dim param1, param2 As SqlClient.SqlParameter
        Dim strDataSetName As String
        Dim strReportPath As String
        Dim strReportTitle As String
        Dim strCompany As String
        Dim strFrom As String

        Try
            strReportTitle = ""
            strReportPath = ""
            param1 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            param2 = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)

            strReportPath = "Rpt_ShareholdingPercentage.rdlc"
            strDataSetName = "DS_Temp_Rpt_QuanliyingSummary"
            strReportTitle = "Shareholding Percentage Listing"
            strCompany = gCompanyName

            'retrieve the values
            param1.Value = GroupId
            param2.Value = cboFromPeriod.Text("Fin_Period_Code")
            ' The period code is reused to fetch EndDate, which is converted with CDate and
            ' formatted as day, full month name and four-digit year after the yearly label.
            strFrom = clsError.resourcesError.GetString("PLReportYearly") & " " &
                      Format(CDate(pclsPeriod.gf_RetrieveRecord(param2.Value, "EndDate")), "dd MMMM yyyy")

            dstData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure,
                                                        "Finproc_Rpt_ShareholdingPercentage",
                                                        New SqlClient.SqlParameter() {param1, param2})

            ' When there are no tables or the first table is empty, nothing is displayed and no
            ' message is raised.
            If dstData.Tables.Count > 0 Then
                If dstData.Tables(0).Rows.Count > 0 Then
                    ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dstData, strReportTitle, strDataSetName, strReportPath, strCompany, strFrom))
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

End Class
