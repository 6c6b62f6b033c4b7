' Produces a report of omitted errors for budget journal reporting groups. gf_IntializeForm fills
' a period lookup and a reporting-group lookup. gf_Validate checks that both have a selection.
' gf_ProcessReport then turns those selections and a multiple-period checkbox into four
' stored-procedure parameters and passes any returned rows to the report viewer. Calls are
' expected in that order, because processing reads named columns from both lookups.
Imports DralaNorBusiness.clsExtended
Imports DralaNorBusiness.clsError
Public Class clsRptBudgetJr_RptGrp_OmittedErrorTrack
    Inherits clsData
    Dim gclsReport As New DralanorReport.clsReportView
    ''' <summary>
    ''' Copied from the shared TransactionYearType during initialization and then shown as the
    ''' period label's text.
    ''' </summary>
    Public pgTransactionYearType As String
    Dim pclsPeriod As New DralaNorBusiness.clsPeriod

    ''' <summary>
    ''' These parameterless overrides have empty bodies, so they return False or Nothing; the
    ''' overloads below do the form's work.
    ''' </summary>
    Public Overloads Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overloads Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overloads Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overloads Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overloads Overrides Function gf_Validate() As Boolean

    End Function

    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As DrateTix.FMerge_LookUp,
                                               ByRef cboGroup As DrateTix.FMerge_LookUp,
                                               ByRef lblFromPeriod As Windows.Forms.Label) As Boolean
        'Purpose:           Function to initialize form with necessary value
        Try

            pgTransactionYearType = clsData.TransactionYearType


            ' The group lookup lists only reporting groups whose GroupCode equals the current
            ' GroupId, ordered by ReportingGroupCode. It displays Description, and
            ' gf_ProcessReport later reads Fin_BudgetReportingCode from the same selection.
            With cboGroup
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_BudgetReportingCode, ReportingGroupCode, Description " & _
                             "FROM M_BudgetReportingGroup_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' "
                .OrderBy = "ORDER BY ReportingGroupCode"
                .ReturnValue = "Description"
            End With

            gf_retrieveLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = pgTransactionYearType

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    Public Overloads Function gf_Validate(ByRef ErrorProvider As Windows.Forms.ErrorProvider,
                                           ByRef cboFromPeriod As DrateTix.FMerge_LookUp,
                                           ByRef cboGroup As DrateTix.FMerge_LookUp) As Boolean

        'Purpose:           Function to validate the value in the control
        Try
            ErrorProvider.Clear()
            ' The result starts True and is set False only by a blank control. Checks stop at the
            ' first blank one, so a missing group is flagged only once a period has been entered.
            gf_Validate = True

            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If
            If cboGroup.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidcboReportingGrp"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
        End Try
    End Function

    Public Sub gf_ProcessReport(ByRef Rpt_Container As DralanorReport.Rpt_Container,
                                ByRef cboFromPeriod As DrateTix.FMerge_LookUp,
                                ByRef cboGroup As DrateTix.FMerge_LookUp,
                                ByRef chkMultiplePeiod As CheckBox)

        'Purpose:    to execute the store procedure and build the dataset for printing
        Try
            Dim ds As DataSet
            Dim paramMultiplePeriod As SqlClient.SqlParameter
            Dim paramGroupCode As SqlClient.SqlParameter
            Dim paramGroup As SqlClient.SqlParameter
            Dim paramFromPeriod As SqlClient.SqlParameter
            Dim DsName As String, rptName As String
            Dim GrpTitle As String, RptTitle As String
            Dim FromPeriodName As String

            RptTitle = ""
            GrpTitle = ""

            ' Parameter names and types must match the stored procedure's signature; the chosen
            ' period is bound to @FinToPeriod and the checkbox to a bit.
            paramGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            paramFromPeriod = New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            paramGroup = New SqlClient.SqlParameter("@Fin_BudgetReportingCode", SqlDbType.Int)
            paramMultiplePeriod = New SqlClient.SqlParameter("@IsMultiplePeriod", SqlDbType.Bit)

            rptName = "Rpt_BudgetJr_RptGrp_OmittedErrorTrack.rdlc"
            DsName = "DS_Temp_Rpt_QuanliyingSummary"
            RptTitle = " Budget Journal Entry Reporting Group Ommitted Error Tracking Report"
            GrpTitle = cboGroup.Text

            ' The period and group values are column values read by name from each lookup's
            ' selection, not the visible text that GrpTitle uses.
            paramGroupCode.Value = GroupId
            paramFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramGroup.Value = IsDBNumberNull(cboGroup.Text("Fin_BudgetReportingCode"))
            paramMultiplePeriod.Value = chkMultiplePeiod.Checked

            ' The subtitle joins a localized prefix with the selected period's EndDate, formatted
            ' as day, full month name and four-digit year. A value CDate cannot convert raises an
            ' exception that the Catch below handles.
            FromPeriodName = resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(paramFromPeriod.Value, "EndDate")), "dd MMMM yyyy")


            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                         "Finproc_Rpt_BudgetJr_RptGrpOmmittedErrorTrack", _
                                                         paramGroupCode, _
                                                         paramFromPeriod, _
                                                         paramGroup, _
                                                         paramMultiplePeriod)

            ' The report opens only when the first table has at least one row; an empty result
            ' shows the NoErrorFound warning instead.
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, RptTitle, DsName, rptName, GrpTitle, FromPeriodName))
            Else
                gclsError.gf_ErrorHandler(resourcesError.GetString("NoErrorFound"), MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
            End If

        Catch ex As Exception
            ' Any failure here, from the date conversion, the procedure call or report building,
            ' goes to the shared error handler instead of propagating to the caller.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
End Class
