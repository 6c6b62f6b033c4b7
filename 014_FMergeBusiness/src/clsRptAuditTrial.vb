''' <summary>
''' Builds and runs the audit trail report screen. The user lookup is bound to a query over M_User,
''' and the form lookup is bound to the same stored procedure that produces the report. The optional
''' date range is checked, then that procedure is called in report mode and the DataSet goes to the
''' report viewer class. The lookups are bound in gf_IntializeForm, so their Text holds a selection
''' only after that call, and gf_ProcessReport reads it. The procedure name and its seven parameters
''' are the contract shared by both calls.
''' </summary>
Public Class clsRptAuditTrial
Inherits clsData

    ''' <summary>
    ''' One report viewer helper per instance; each gf_ProcessReport call passes its DataSet and
    ''' .rdlc name through it.
    ''' </summary>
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

    Public Overloads Function gf_IntializeForm(ByRef cboUser As DrateTix.FMerge_LookUp, _
                                     ByRef cboMenu As DrateTix.FMerge_LookUp, _
                                     ByRef dtpStartDate As FMergeControl.FMerge_DatePicker) As Boolean
        Try
            'Create Sql Query to Bind the User Combo
            With cboUser
                ' The lookup builds its query from these parts: LoginId '1' is left out of the
                ' user list, rows are sorted by name, and the chosen row yields its UserName.
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT LoginId, UserLogin, UserName FROM M_User WITH (NOLOCK)"
                .WhereClause = "WHERE LoginId <> '1'"
                .OrderBy = "ORDER BY UserName "
                .ReturnValue = "UserName"
            End With

            ' These parameters match Finproc_Rpt_Sys_Audit_Trial, and the same seven are built
            ' again in gf_ProcessReport, so a change to the procedure's signature must be made in
            ' both places.
            Dim paramGroupcode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paramIsReport As New SqlClient.SqlParameter("@IsReport", SqlDbType.Bit)
            Dim paramUser As New SqlClient.SqlParameter("@UserName", SqlDbType.NVarChar, 150)
            Dim paramMenu As New SqlClient.SqlParameter("@FormDescription", SqlDbType.NVarChar, 200)
            Dim paramDateRange As New SqlClient.SqlParameter("@DateRange", SqlDbType.Bit)
            Dim paramStartDate As New SqlClient.SqlParameter("@StartDate", SqlDbType.NVarChar, 20)
            Dim paramEndDate As New SqlClient.SqlParameter("@EndDate", SqlDbType.NVarChar, 20)

            paramGroupcode.Value = gCompanyCode
            ' @IsReport False with every filter blank is the call that fills the form lookup; the
            ' report call sends True and real filters.
            paramIsReport.Value = False
            paramUser.Value = ""
            paramMenu.Value = ""
            paramDateRange.Value = False
            paramStartDate.Value = ""
            paramEndDate.Value = ""

            With cboMenu
                .QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "Finproc_Rpt_Sys_Audit_Trial"
                .SQLParam(paramGroupcode, paramIsReport, paramUser, paramMenu, paramDateRange, paramStartDate, paramEndDate)
                ' cboMenu.Text is later trimmed and sent back to the same procedure as
                ' @FormDescription.
                .ReturnValue = "FormDescription"
            End With

            ' Moves the start picker to 1 January of whatever year it currently shows: any day in
            ' year Y becomes the text "01 Jan Y", parsed by CDate. The end picker is not touched.
            Dim tdtDate As String
            tdtDate = "01 Jan " & dtpStartDate.Value.Year
            dtpStartDate.Value = CDate(tdtDate)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef chkDateRange As CheckBox, _
                                ByRef dtpStartDate As FMergeControl.FMerge_DatePicker, _
                                ByRef dtpEndDate As FMergeControl.FMerge_DatePicker) As Boolean

        Try
            ' The form is assumed valid until a check fails, and Clear removes markers left by an
            ' earlier run.
            gf_Validate = True
            ErrorProvider.Clear()

            ' Dates are compared only when the range box is ticked. Equal start and end pass; only
            ' a start later than the end fails, and the marker goes on the end picker.
            If chkDateRange.Checked Then
                If dtpStartDate.Value > dtpEndDate.Value Then
                    ErrorProvider.SetError(dtpEndDate, clsError.resourcesError.GetString("EndDateErr"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            ' Any exception counts as invalid, with no marker set.
            Return False

        End Try
    End Function

    Public Sub gf_ProcessReport(ByRef MdiMain As Form, _
                            ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                            ByRef cboUser As DrateTix.FMerge_LookUp, _
                            ByRef cboMenu As DrateTix.FMerge_LookUp, _
                            ByRef chkDateRange As CheckBox, _
                            ByRef dtpStartDate As FMergeControl.FMerge_DatePicker, _
                            ByRef dtpEndDate As FMergeControl.FMerge_DatePicker)


        Dim strReportObjectName, strReportPath, strReportDSName, strGroupName As String
        Dim dsData As DataSet
        Try
            'Define the Store procedure parameter
            Dim paramGroupcode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paramIsReport As New SqlClient.SqlParameter("@IsReport", SqlDbType.Bit)
            Dim paramUserName As New SqlClient.SqlParameter("@UserName", SqlDbType.NVarChar, 150)
            Dim paramMenu As New SqlClient.SqlParameter("@FormDescription", SqlDbType.NVarChar, 200)
            Dim paramDateRange As New SqlClient.SqlParameter("@DateRange", SqlDbType.Bit)
            Dim paramStartDate As New SqlClient.SqlParameter("@StartDate", SqlDbType.NVarChar, 20)
            Dim paramEndDate As New SqlClient.SqlParameter("@EndDate", SqlDbType.NVarChar, 20)

            ' strGroupName carries the company name into the viewer call together with the title,
            ' .rdlc file and data source name.
            strReportObjectName = "Audit Trail Report"
            strReportPath = "Rpt_Sys_AuditTrial.rdlc"
            strReportDSName = "DS_Temp_Rpt_QuanliyingSummary"
            strGroupName = gCompanyName


            ' Assign value
            paramGroupcode.Value = gCompanyCode
            paramIsReport.Value = True
            ' The lookup texts are trimmed and sent as they are, so an empty selection reaches the
            ' procedure as an empty string.
            paramUserName.Value = cboUser.Text.Trim
            paramMenu.Value = cboMenu.Text.Trim
            paramDateRange.Value = chkDateRange.Checked

            ' Without a range, both dates go as empty strings. With a range, they go as day,
            ' abbreviated month name and four-digit year text, which fits the 20-character
            ' NVarChar parameters.
            If chkDateRange.Checked = False Then
                paramStartDate.Value = ""
                paramEndDate.Value = ""
            Else
                paramStartDate.Value = Format(dtpStartDate.Value, "dd MMM yyyy")
                paramEndDate.Value = Format(dtpEndDate.Value, "dd MMM yyyy")
            End If


            dsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_Sys_Audit_Trial", paramGroupcode, paramIsReport, paramUserName, paramMenu, paramDateRange, paramStartDate, paramEndDate)


            ' A DataSet with no tables shows nothing and raises no message; a table with zero rows
            ' still opens the report.
            If dsData.Tables.Count > 0 Then
                ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dsData, strReportObjectName, strReportDSName, strReportPath, strGroupName, ""))
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
#End Region

End Class
