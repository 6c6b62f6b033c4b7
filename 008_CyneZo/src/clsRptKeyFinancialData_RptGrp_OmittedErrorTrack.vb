' Runs a report that tracks omitted errors in key financial data for one reporting group. The
' initializer binds the group and key financial item lookups to the current GroupId and fills the
' period lookup. The validator checks the period, the group and, unless select-all is ticked, the
' item. The report step reads code columns from the selected lookup rows and passes them as
' integer parameters to a stored procedure. It then hands any rows returned to the report viewer.
Option Explicit On

Imports FMergeBusiness.clsData
Imports RalviRel.clsGeneral
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports MelbeTor
Imports System.Windows.Forms
Imports DrateTix
Imports FMergeBusiness
Imports System.Data.SqlClient

Public Class clsRptKeyFinancialData_RptGrp_OmittedErrorTrack
    Inherits clsData

    ''' <summary>
    ''' Shared report helper; gf_ProcessReport passes it the result set, titles and report
    ''' definition to build the viewer form.
    ''' </summary>
    Dim gclsReport As New clsReportView

    ''' <summary>
    ''' Filled from TransactionYearType during initialization and shown as the period label text.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Used only to fetch the EndDate of the chosen period for the report's period subtitle.
    ''' </summary>
    Dim pclsPeriod As New clsPeriod

#Region "Standard Method"

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        'not applicable in report
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
        'not applicable in report
    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

#End Region

    ''' <summary>
    ''' Both lookups put GroupId straight into their WHERE text, so they only list rows of the
    ''' current group. Each returns its Description column, and the code columns in the SELECT are
    ''' later read by name in gf_ProcessReport. The function never assigns its result, so it returns
    ''' False even when setup succeeds.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef lblFromPeriod As Label, ByRef cboKeyFinancialDataSetup As FMerge_LookUp) As Boolean
        Try

            pgTransactionYearType = TransactionYearType

            With cboGroup
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_BI_ReportingCode, Code, Description FROM M_BI_ReportingGroup_Main WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

            ' The period lookup is filled by the base helper; gf_ProcessReport later reads its
            ' Fin_Period_Code column.
            gf_retrieveLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = pgTransactionYearType

            With cboKeyFinancialDataSetup
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_BI_KeyFinancial_Item_Code, Code, Description FROM M_BI_KeyFinancial_Item_Main WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks run in order and stop at the first blank field, so the ErrorProvider shows at most
    ''' one message per call.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboFromPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboKeyFinancialDataSetup As FMerge_LookUp, ByRef chkSelectAll As CheckBox) As Boolean
        Try
            ErrorProvider.Clear()

            gf_Validate = True

            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            If cboGroup.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidGroup"))
                Return False
            End If

            ' With select-all ticked, a blank item is accepted because gf_ProcessReport then sends
            ' 0 instead of reading the item lookup.
            If chkSelectAll.Checked = False Then
                If cboKeyFinancialDataSetup.Text.Trim = "" Then
                    ErrorProvider.SetError(cboKeyFinancialDataSetup, clsError.resourcesError.GetString("SelectKeyFinancialData"))
                    Return False
                End If
            End If

        Catch ex As Exception
        End Try
    End Function

    Public Sub gf_ProcessReport(ByRef Rpt_Container As Rpt_Container, ByRef cboFromPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboKeyFinancialDataSetup As FMerge_LookUp, ByRef chkSelectAll As CheckBox)

        Dim dsReport As DataSet
        Dim prmGroupCode As SqlParameter
        Dim prmFinTothePeriod As SqlParameter
        Dim prmFin_BI_ReportingCode As SqlParameter
        Dim prmFin_BI_KeyFinancial_Item_Code As SqlParameter

        Dim pstrReportDefinitionPath As String
        Dim pstrReportDataSet As String
        Dim pstrReportName As String
        Dim pstrReportTitle As String = ""
        Dim pstrReportGroup As String = ""
        Dim pstrReportPeriod As String

        Try
            ' All four procedure parameters are typed Int, so each lookup column assigned below
            ' must hold a whole-number code.
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmFinTothePeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            prmFin_BI_ReportingCode = New SqlParameter("@Fin_BI_ReportingCode", SqlDbType.Int)
            prmFin_BI_KeyFinancial_Item_Code = New SqlParameter("@Fin_BI_KeyFinancial_Item_Code", SqlDbType.Int)

            pstrReportDefinitionPath = "Rpt_BI_KeyFinancial_RptGrp_OmittedErrorTrack.rdlc"
            pstrReportDataSet = "DS_Temp_Rpt_QuanliyingSummary"

            pstrReportTitle = "Key Financial Data Reporting Group Ommitted Error Tracking Report"
            pstrReportGroup = cboGroup.Text

            prmGroupCode.Value = GroupId

            ' Each Text("column") call reads that column from the row chosen in the lookup, not
            ' the displayed description.
            prmFinTothePeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            prmFin_BI_ReportingCode.Value = IsDBNumberNull(cboGroup.Text("Fin_BI_ReportingCode"))

            If chkSelectAll.Checked = True Then
                ' Zero is sent in place of an item code when every item is requested.
                prmFin_BI_KeyFinancial_Item_Code.Value = 0
            Else
                prmFin_BI_KeyFinancial_Item_Code.Value = cboKeyFinancialDataSetup.Text("Fin_BI_KeyFinancial_Item_Code")
            End If

            ' The subtitle joins the PLReportYearly resource text with the period's EndDate,
            ' formatted as day, full month name and four-digit year.
            pstrReportPeriod = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(prmFinTothePeriod.Value, "EndDate")), "dd MMMM yyyy")

            dsReport = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_BI_KeyFinancial_RptGrpOmmittedErrorTrack", prmGroupCode, prmFinTothePeriod, prmFin_BI_ReportingCode, prmFin_BI_KeyFinancial_Item_Code)
            ' If the procedure returns no table, nothing is shown. If it returns a table with no
            ' rows, the NoErrorFound message is shown instead of the report.
            If dsReport.Tables.Count > 0 Then
                If dsReport.Tables(0).Rows.Count > 0 Then
                    ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dsReport, pstrReportTitle, pstrReportDataSet, pstrReportDefinitionPath, pstrReportGroup, pstrReportPeriod))
                Else
                    gclsError.gf_ErrorHandler(clsError.resourcesError.GetString("NoErrorFound"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)

                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

End Class
