' Two report controllers for cash-flow error tracking, one for non-cash items and one for
' transfers, each drive a report form through three steps. gf_IntializeForm configures the group,
' entity and period lookups, and for transfers also a view lookup, from the global company code.
' gf_Validate checks the user's picks and stops at the first error. gf_ProcessReport turns the
' picked code columns into integer stored-procedure parameters, then either renders the returned
' DataSet through clsReportView or marks the group or entity field when no table comes back.
' gf_ProcessReport does not call gf_Validate itself, so the form decides whether to run validation
' first.
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports MelbeTor
Imports DrateTix

''' <summary>
''' Business side of the non-cash (income) or expenditure error-tracking report. The user picks a
''' period and either a group or a single entity.
''' </summary>
Public Class clsCFErrorTrack_NonCash
    Inherits clsData
    ''' <summary>
    ''' Report viewer helper whose gf_ExecuteReport result is passed to ShowForm; each controller
    ''' instance keeps its own.
    ''' </summary>
    Dim gclsReport As New clsReportView
    ''' <summary>
    ''' Filled from the global gTransactionCashFlowYearType only when gf_IntializeForm runs, so
    ''' later changes to the global are not reflected here or on the period label.
    ''' </summary>
    Public pgTransactionCashFlowYearType As String
    ''' <summary>
    ''' Used only to preselect a group in the group lookup once that lookup is configured.
    ''' </summary>
    Dim pclsEntity As New clsEntity

#Region "Procedure Thats not being used"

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

#Region "Initialize Form"

    ''' <summary>
    ''' The group lookup lists only entities of the current company flagged IsGroup='True', with
    ''' names taken from M_Entity_Details. The entity lookup lists every entity of the company, with
    ''' no history join and no entity-type filter.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEnntity As FMerge_LookUp, ByRef lblFromPeriod As Label) As Boolean
        Try
            ' Copied before the lookups are configured, so the label set below shows the same
            ' value the controller keeps.
            pgTransactionCashFlowYearType = gTransactionCashFlowYearType

            With cboGroup
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description  FROM M_Entity_Main WITH (NOLOCK) INNER JOIN " &
                    "M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "

                ' The company code is written into the filter as quoted text, so both lookups only
                ' list entities of the current company.
                .WhereClause = "Where M_Entity_Main.Group_Code='" & gCompanyCode & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                ' The lookup displays the description, while gf_ProcessReport reads the hidden
                ' Fin_Entity_Main_Code column by name, so the query must keep selecting that
                ' column.
                .ReturnValue = "Description"
            End With

            With cboEnntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code='" & gCompanyCode & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            ' The period lookup is filled by the shared cash-flow period helper with an empty
            ' second argument, and its Fin_Period_Code column is what the report later sends.
            clsExtended.gf_retrieveCashFlowLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = pgTransactionCashFlowYearType

            ' Called after cboGroup has its connection, query and return column set.
            pclsEntity.DefaultGroup(cboGroup)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

#Region "Process Report"
    ''' <summary>
    ''' Builds four integer parameters from the lookups, picks the header text, runs
    ''' Finproc_Rpt_NonCashFlowErrorTrackingReport and either shows the report or sets a no-record
    ''' error on one field.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef ErrorProvider As ErrorProvider, ByRef Rpt_Container As Rpt_Container, ByRef cboFromPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp)
        Try
            Dim dsRead As DataSet
            Dim sparam1, sparam2, sparam3, sparam4 As SqlClient.SqlParameter
            Dim ReportTitle, HeaderTitle, ReportFileName, FileName As String

            ErrorProvider.Clear()

            sparam1 = New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            sparam2 = New SqlClient.SqlParameter("@FinParent", SqlDbType.Int)
            sparam3 = New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            sparam4 = New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)

            ReportTitle = "Non-Cash (Income) or Expenditure Report"
            ReportFileName = "Rpt_ET_NonCash.rdlc"
            FileName = "DS_Temp_Rpt_QuanliyingSummary"

            ' @FinGroup carries the company code, not the selected group; the selected group goes
            ' to @FinParent instead.
            sparam1.Value = gCompanyCode
            ' Group and entity codes pass through clsExtended.IsDBNumberNull, while the period
            ' code below is assigned as read, so only the period relies on gf_Validate to be
            ' non-blank.
            sparam2.Value = clsExtended.IsDBNumberNull(cboGroup.Text("Fin_Entity_Main_Code"))
            sparam3.Value = clsExtended.IsDBNumberNull(cboEntity.Text("Fin_Entity_Main_Code"))
            sparam4.Value = cboFromPeriod.Text("Fin_Period_Code")

            ' When no group is chosen the header shows the entity name; otherwise it shows the
            ' group name, even if an entity is also chosen.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                HeaderTitle = cboEntity.Text
            Else
                HeaderTitle = cboGroup.Text
            End If
            ' Parameters are passed in the order group, parent, entity, period; each is bound by
            ' its name in the procedure call.
            dsRead = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_NonCashFlowErrorTrackingReport", sparam1, sparam2, sparam3, sparam4)
            ' Only the table count is tested, so a returned table with zero rows still goes to the
            ' report viewer rather than to the no-record message.
            If dsRead.Tables.Count > 0 Then
                ' The data source name, the rdlc file name and the header text are passed together
                ' to gf_ExecuteReport, which must find that data source name inside
                ' Rpt_ET_NonCash.rdlc.
                ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dsRead,
                            ReportTitle, FileName, ReportFileName,
                            HeaderTitle, ""))
            Else
                ' The no-record message goes on the same field that supplied the header: the
                ' entity when no group is chosen, else the group.
                If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                    ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("rptEntityNoRecord"))
                Else
                    ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("rptGroupNoRecord"))

                End If
            End If
        Catch ex As Exception
            ' Any failure in building parameters, running the procedure or rendering the report is
            ' passed to the shared error handler with True.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

#End Region

#Region "Validate"
    ''' <summary>
    ''' A period is required. A group or an entity is enough; when both are blank, the error is
    ''' placed on the group field. Trim makes a whitespace-only entry count as empty.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboFromPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            ' Starts as True; each failing check sets False and exits at once, so only the first
            ' problem is flagged, e.g. a blank period with blank group and entity shows just the
            ' period error.
            gf_Validate = True

            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            ' This test reads the displayed text, while gf_ProcessReport chooses header and error
            ' field by the Fin_Entity_Main_Code column, so the two decisions depend on different
            ' values.
            If cboGroup.Text.Trim = "" Then
                If cboEntity.Text.Trim = "" Then
                    ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidGroup"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

        Catch ex As Exception

        End Try
    End Function

#End Region

End Class


Public Class clsCFErrorTrack_Transfer
    Inherits clsData
    Dim gclsReport As New clsReportView
    ''' <summary>
    ''' Holds the cash-flow year type copied at initialization and shown on the period label, as in
    ''' the non-cash class.
    ''' </summary>
    Public pgTransactionCashFlowYearType As String
    Dim pclsEntity As New clsEntity

#Region "Procedure Thats not being used"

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

#Region "Initialize Form"

    ''' <summary>
    ''' Same group, entity and period setup as the non-cash report, with an extra view lookup
    ''' configured after the default group is chosen.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEnntity As FMerge_LookUp, ByRef lblFromPeriod As Label, ByRef cboView As FMerge_LookUp) As Boolean
        Try
            pgTransactionCashFlowYearType = gTransactionCashFlowYearType

            With cboGroup
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description" &
                             " FROM M_Entity_Main WITH (NOLOCK) INNER JOIN" &
                             " M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "

                .WhereClause = "Where M_Entity_Main.Group_Code='" & gCompanyCode & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            With cboEnntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code='" & gCompanyCode & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            clsExtended.gf_retrieveCashFlowLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = pgTransactionCashFlowYearType

            pclsEntity.DefaultGroup(cboGroup)

            ' Views come from M_SystemParameter rows of type Report_CFTransfer, ordered by
            ' ParameterID. The selected ParameterID is the value the report uses.
            With cboView
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'Report_CFTransfer'"
                .OrderBy = "ORDER BY ParameterID "
                .ReturnValue = "Description"
            End With

            ' Runs only after the view lookup has its connection and query, passing "1" with the
            ' ParameterID column so the form opens with a view set by ID.
            cboView.ReturnID("1", "ParameterID")

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region
#Region "Process Report"

    ''' <summary>
    ''' Same flow as the non-cash report, with a fifth integer parameter taken from the view lookup
    ''' and a different procedure and rdlc file.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef ErrorProvider As ErrorProvider, ByRef Rpt_Container As Rpt_Container, ByRef cboFromPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboView As FMerge_LookUp)
        Try
            Dim dsRead As DataSet
            Dim sparam1, sparam2, sparam3, sparam4, sparam5 As SqlClient.SqlParameter
            Dim ReportTitle, HeaderTitle, ReportFileName, FileName As String

            ErrorProvider.Clear()

            sparam1 = New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            sparam2 = New SqlClient.SqlParameter("@FinParent", SqlDbType.Int)
            sparam3 = New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            sparam4 = New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            ' @iLevel is the only parameter the non-cash report does not send.
            sparam5 = New SqlClient.SqlParameter("@iLevel", SqlDbType.Int)


            ReportTitle = "Transfer Error Tracking Report"

            ReportFileName = "Rpt_ET_Transfer.rdlc"
            ' The same data source name as the non-cash report is used, so Rpt_ET_Transfer.rdlc
            ' must declare a data source with that name too.
            FileName = "DS_Temp_Rpt_QuanliyingSummary"

            sparam1.Value = gCompanyCode
            sparam2.Value = clsExtended.IsDBNumberNull(cboGroup.Text("Fin_Entity_Main_Code"))
            sparam3.Value = clsExtended.IsDBNumberNull(cboEntity.Text("Fin_Entity_Main_Code"))
            sparam4.Value = cboFromPeriod.Text("Fin_Period_Code")
            ' The chosen view's ParameterID, not its description, is sent as @iLevel.
            sparam5.Value = cboView.Text("ParameterID")
            ' The header and the no-record target follow the same rule: the entity when no group
            ' is chosen, otherwise the group.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                HeaderTitle = cboEntity.Text
            Else
                HeaderTitle = cboGroup.Text
            End If
            ' The five parameters go to Finproc_Rpt_TransferCashFlowErrorTrackingReport in the
            ' order group, parent, entity, period, level.
            dsRead = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_TransferCashFlowErrorTrackingReport", sparam1, sparam2, sparam3, sparam4, sparam5)
            ' As in the non-cash report, an empty table still counts as a result; only a DataSet
            ' with no tables triggers the no-record message.
            If dsRead.Tables.Count > 0 Then
                ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dsRead,
                            ReportTitle, FileName, ReportFileName,
                            HeaderTitle, ""))
            Else
                If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                    ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("rptEntityNoRecord"))
                Else
                    ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("rptGroupNoRecord"))

                End If
            End If
        Catch ex As Exception
            ' Failures are routed to the shared handler with True, just as in the non-cash report.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

#End Region

#Region "Validate"
    ''' <summary>
    ''' Same period and group-or-entity rules as the non-cash report. The view is checked last, so
    ''' its error appears only once the earlier fields pass.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboFromPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboView As FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            ' True until a check fails; the three checks run in the order period, group-or-entity,
            ' view, and the first failure returns.
            gf_Validate = True

            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            If cboGroup.Text.Trim = "" Then
                If cboEntity.Text.Trim = "" Then
                    ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidGroup"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' A blank view gets the generic InvalidData message rather than a view-specific one.
            If cboView.Text.Trim = "" Then
                ErrorProvider.SetError(cboView, clsError.resourcesError.GetString("InvalidData"))
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception

        End Try
    End Function

#End Region

End Class
