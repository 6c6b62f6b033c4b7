' Backs an error-tracking and reconciliation report for key financial data: it sets up the
' screen's lookup combos, checks the user's choices, then runs a stored procedure and passes the
' rows to the report viewer. The overloaded gf_IntializeForm must run first, because it fills the
' combos that the other overloads read, and it sets pgTransactionYearType. The overloaded
' gf_Validate is meant to gate gf_ProcessReport. gf_ProcessReport reads the selected rows of the
' same combos to build the procedure's parameters and the report's title lines.
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports System.Data.SqlClient
Imports FmergeReport.clsReportView
Public Class clsRptKeyFinancialData_ErrorTrackReconciliation
    Inherits FMergeBusiness.clsData
    ''' <summary>
    ''' Renders the dataset returned by the stored procedure into the report container.
    ''' </summary>
    Private gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Copied from the session's transaction year type during initialisation and shown as the
    ''' period label's text.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Used only to look up the end date of the chosen period for the report subtitle.
    ''' </summary>
    Private pclsPeriod As New FMergeBusiness.clsPeriod

#Region " Declaration "

#End Region

#Region " Addition to Base "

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
    ''' Each lookup is configured by parts (select, where clause, order by) rather than one query,
    ''' and displays its Description column. The group and item lookups are limited to the current
    ''' session group. Errors go to the global handler, not to the caller.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, _
    ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef lblFromPeriod As Label, ByRef cboKeyFinancialDataSetup As DrateTix.FMerge_LookUp) As Boolean
        Try
            pgTransactionYearType = FMergeBusiness.clsData.TransactionYearType
            With cboGroup
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT Fin_BI_ReportingCode, Code, Description FROM M_BI_ReportingGroup_Main WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With
            With cboEntity
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code='" & FMergeBusiness.clsData.GroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With
            ' The period combo is filled by a shared helper instead of a query set here, so its
            ' columns (such as Fin_Period_Code used later) come from that helper.
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = pgTransactionYearType
            With cboKeyFinancialDataSetup
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT Fin_BI_KeyFinancial_Item_Code, Code, Description FROM M_BI_KeyFinancial_Item_Main WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            GlobalModule.gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, so at most one field is flagged
    ''' per call. Any earlier flag is cleared first.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
    ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
    ByRef cboKeyFinancialDataSetup As DrateTix.FMerge_LookUp, ByRef chkSelectAll As CheckBox) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True
            If cboFromPeriod.Text.Trim() = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If
            ' Group and entity are alternatives: the check fails only when both are blank. For
            ' example, a blank group with an entity chosen passes.
            If cboGroup.Text.Trim() = "" Then
                If cboEntity.Text.Trim() = "" Then
                    ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidGroup"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
            ' A key financial item is required only when "select all" is unticked.
            If chkSelectAll.Checked = False Then
                If cboKeyFinancialDataSetup.Text.Trim() = "" Then
                    ErrorProvider.SetError(cboKeyFinancialDataSetup, clsError.resourcesError.GetString("SelectKeyFinancialData"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Combo values are read as columns of the selected row and sent as integer parameters.
    ''' </summary>
    Public Overloads Sub gf_ProcessReport(ByRef Rpt_Container As MelbeTor.Rpt_Container, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
    ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
    ByRef cboKeyFinancialDataSetup As DrateTix.FMerge_LookUp, ByRef chkSelectAll As CheckBox)

        Dim _dtsData As DataSet
        Dim _sqlParaGroupCode As SqlParameter
        Dim _sqlParaPeriodCode As SqlParameter
        Dim _sqlParaFinReport As SqlParameter
        Dim _sqlParaEntity As SqlParameter
        Dim _sqlParaKeyFinancial As SqlParameter
        Dim _strDataSource As String
        Dim _strReportCaption As String
        Dim _strReportName As String
        Dim _strGroupEntity As String
        Dim _strFromPeriod As String
        Try
            _strReportCaption = ""
            _strGroupEntity = ""
            _sqlParaGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            _sqlParaPeriodCode = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            _sqlParaFinReport = New SqlParameter("@Fin_BI_ReportingCode", SqlDbType.Int)
            _sqlParaEntity = New SqlParameter("@EntityCode", SqlDbType.Int)
            _sqlParaKeyFinancial = New SqlParameter("@Fin_BI_KeyFinancial_Item_Code", SqlDbType.Int)
            _strReportName = "Rpt_BI_KeyFinancial_ErrorTrackReconciliation.rdlc"
            _strDataSource = "DS_Temp_Rpt_QuanliyingSummary"
            _strReportCaption = "Key Financial Data Error Tracking / Reconciliation Report"
            ' The label on the report shows the entity's text only when no group row is selected.
            ' When both are chosen, the group's text wins.
            If cboGroup.Text("Fin_BI_ReportingCode") = "" Then
                _strGroupEntity = cboEntity.Text
            Else
                _strGroupEntity = cboGroup.Text
            End If
            _sqlParaGroupCode.Value = FMergeBusiness.clsData.GroupId
            _sqlParaPeriodCode.Value = cboFromPeriod.Text("Fin_Period_Code")
            ' Group and entity codes pass through the shared helper, so an empty selection can
            ' still be sent for either.
            _sqlParaFinReport.Value = clsExtended.IsDBNumberNull(cboGroup.Text("Fin_BI_ReportingCode"))
            _sqlParaEntity.Value = clsExtended.IsDBNumberNull(cboEntity.Text("Fin_Entity_Main_Code"))
            ' When "select all" is ticked, 0 is sent as the item code in place of a chosen item.
            If chkSelectAll.Checked = True Then
                _sqlParaKeyFinancial.Value = 0
            Else
                _sqlParaKeyFinancial.Value = cboKeyFinancialDataSetup.Text("Fin_BI_KeyFinancial_Item_Code")
            End If

            ' The subtitle is a resource prefix followed by the period's end date. The "dd MMMM
            ' yyyy" format gives a two-digit day, the full month name and a four-digit year.
            _strFromPeriod = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(_sqlParaPeriodCode.Value, "EndDate")), "dd MMMM yyyy")
            'Run Report Procedure 
            _dtsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_BI_KeyFinancial_ErrorTrackReconciliation", _sqlParaGroupCode, _sqlParaPeriodCode, _sqlParaFinReport, _sqlParaEntity, _sqlParaKeyFinancial)
            ' Only the first table is checked. If the procedure returns no tables at all, the
            ' method ends with no report and no message.
            If _dtsData.Tables.Count > 0 Then
                If _dtsData.Tables(0).Rows.Count > 0 Then
                    FMergeBusiness.clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, _dtsData, _strReportCaption, _strDataSource, _strReportName, _strGroupEntity, _strFromPeriod))
                Else
                    ' An empty first table is shown to the user as a "no error found" notice
                    ' rather than an empty report.
                    GlobalModule.gclsError.gf_ErrorHandler(clsError.resourcesError.GetString("NoErrorFound"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            ' Any failure, including a missing period end date or an invalid combo value, is
            ' reported through the global handler.
            GlobalModule.gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

#End Region

End Class
