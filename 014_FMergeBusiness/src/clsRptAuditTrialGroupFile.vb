''' <summary>
''' Sets up and runs the group-file audit trail report. The user lookup is bound to the same M_User
''' list as the plain audit trail. Processing sends the trimmed user text as the only parameter of
''' Finproc_Rpt_Sys_AuditTrial_GroupFile and passes the returned DataSet to the report viewer class.
''' There is no date or form filter here, and no validation step comes before processing.
''' </summary>
Public Class clsRptAuditTrialGroupFile
    Inherits clsData

    Private gclsReport As New MelbeTor.clsReportView

#Region "Overriden Methods"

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

#End Region

#Region "Specific Methods"

    ''' <summary>
    ''' Same user query as the plain audit trail screen: LoginId '1' is excluded, rows are ordered
    ''' by name, and UserName is returned.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboUser As DrateTix.FMerge_LookUp) As Boolean
        Try
            'Create Sql Query to Bind the User Combo
            With cboUser
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT LoginId, UserLogin, UserName FROM M_User WITH (NOLOCK)"
                .WhereClause = "WHERE LoginId <> '1'"
                .OrderBy = "ORDER BY UserName "
                .ReturnValue = "UserName"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Sub gf_ProcessReport(ByRef ErrorProvider As ErrorProvider, ByRef MdiMain As Form, _
                                ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                ByRef cboUser As DrateTix.FMerge_LookUp)

        Dim strReportObjectName, strReportPath, strReportDSName, strGroupName As String
        Dim dsData As DataSet
        Try
            ' Clears markers left from earlier validation; this method sets none itself.
            ErrorProvider.Clear()

            'Define the Store procedure parameter
            Dim paramUserName As New SqlClient.SqlParameter("@UserName", SqlDbType.NVarChar, 150)

            strReportObjectName = "Audit Trail (Group File) Report"
            strReportPath = "Rpt_Sys_AuditTrial_GroupFile.rdlc"
            strReportDSName = "DS_Temp_Rpt_QuanliyingSummary"
            ' No group name is passed for this report, whereas the plain audit trail passes the
            ' company name.
            strGroupName = ""

            ' Assign value
            paramUserName.Value = cboUser.Text.Trim

            ' An empty user text is sent as an empty string; how that filters is decided by the
            ' procedure.
            dsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_Sys_AuditTrial_GroupFile", paramUserName)


            ' Nothing is shown when the procedure returns no table.
            If dsData.Tables.Count > 0 Then
                ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dsData, strReportObjectName, strReportDSName, strReportPath, strGroupName, ""))
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

#End Region

End Class
