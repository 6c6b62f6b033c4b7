' Drives the investment shareholding history report screen. gf_IntializeForm sets up the entity,
' investing-company and period lookups. gf_Validate checks the selections that the chosen check
' boxes require. gf_ProcessReport turns those selections into stored-procedure parameters, runs
' the procedure and shows the RDLC report when the first table has rows. The lookups are filled
' from the same entity table and read back by column name when the parameters are built.
Imports System.Data.SqlClient
Imports MelbeTor
Imports FMergeBusiness.clsData

Public Class clsRptInvestmentShareholdingHistory : Inherits FMergeBusiness.clsData
    Dim gclsReport As New MelbeTor.clsReportView

    ''' <summary>
    ''' Used only to preselect a default group in the investing-company lookup.
    ''' </summary>
    Dim pclsEntity As New clsEntity
    ''' <summary>
    ''' Copied from gTransactionYearType during form setup and shown as the period label.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Used to look up the EndDate of the chosen period for the report's period caption.
    ''' </summary>
    Dim pclsPeriod As New clsPeriod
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

    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                     ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef lblFromPeriod As Label) As Boolean

        Try
            pgTransactionYearType = gTransactionYearType

            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code,Description From M_Entity_Main WITH (NOLOCK)"
                ' Single quotes in the group code are doubled so that the value stays inside the
                ' SQL string literal.
                .WhereClause = "Where Group_Code = '" & Replace(CStr(gCompanyCode), "'", "''") & "' "
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            With cboInvestingCo
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code,Description FROM M_Entity_Main WITH (NOLOCK)"
                ' Same entity table as the entity lookup, limited to rows flagged IsGroup='True'.
                .WhereClause = "WHERE Group_Code = '" & Replace(CStr(gCompanyCode), "'", "''") & "' AND IsGroup='True'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With
            ' Called after the lookup is configured, since the default is picked from the data
            ' defined above.
            pclsEntity.DefaultGroup(cboInvestingCo)
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = pgTransactionYearType

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef chkAllTransaction As CheckBox, ByRef chkAllEntities As CheckBox) As Boolean
        Try
            ErrorProvider.Clear()

            ' Period is always required. When all transactions are included, no entity or
            ' investing company is needed. Otherwise the entity is needed only when all entities
            ' is cleared, and the investing company is always needed.
            gf_Validate = True
            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, resourcesError.GetString("InvalidPeriod"))
                Return False
            ElseIf chkAllTransaction.Checked = False Then
                If chkAllEntities.Checked = False Then
                    If cboEntity.Text.Trim = "" Then
                        ErrorProvider.SetError(cboEntity, resourcesError.GetString("InvalidcboEntity"))
                        Return False
                    End If
                End If

                If cboGroup.Text.Trim = "" Then
                    ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidcboInvestingCo"))
                    Return False
                End If
            End If

        Catch ex As Exception
        End Try
    End Function
    Public Sub gf_ProcessReport(ByRef Rpt_Container As MelbeTor.Rpt_Container, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                              ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                              ByRef chkAllTransaction As CheckBox, ByRef chkAllEntities As CheckBox)
        Try
            ' Purposes     : To call report

            Dim pParamGroup As SqlParameter
            Dim pParamEntity As SqlParameter
            Dim pParamFromPeriod As SqlParameter
            Dim pParamAllTransaction As SqlParameter
            Dim pParamAllEntity As SqlParameter
            Dim pParamInvestingCompany As SqlParameter
            Dim strStoredProcedure As String
            Dim strRdlcFile As String
            Dim strGroup As String
            Dim strTitle As String
            Dim strPeriod As String
            Dim dsReport As DataSet

            strTitle = ""

            strGroup = ""

            pParamGroup = New SqlParameter("@GroupCode", SqlDbType.Int)
            pParamEntity = New SqlParameter("@EntityCode", SqlDbType.Int)
            pParamInvestingCompany = New SqlParameter("@InvestingCompanyCode", SqlDbType.Int)
            pParamFromPeriod = New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            pParamAllEntity = New SqlParameter("@AllEntity", SqlDbType.Bit)
            pParamAllTransaction = New SqlParameter("@AllTransaction", SqlDbType.Bit)
            strRdlcFile = "Rpt_InvestmentShareholdingHistory.rdlc"
            ' Passed to gf_ExecuteReport in the argument position that follows the title; the data
            ' itself comes from Finproc_Rpt_InvestmentShareholdingHistory below.
            strStoredProcedure = "DS_Temp_Rpt_QuanliyingSummary"

            strTitle = "Investment Shareholding History Listing"

            strGroup = cboGroup.Text
            ' The group filter comes from clsData.GroupId, not from the group lookup, whose text
            ' is used only as the report's group caption.
            pParamGroup.Value = clsData.GroupId
            ' A blank lookup sends 0; otherwise the selected row's Fin_Entity_Main_Code is sent.
            If cboEntity.Text.Trim <> "" Then
                pParamEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            Else
                pParamEntity.Value = 0
            End If

            If cboGroup.Text.Trim <> "" Then
                pParamInvestingCompany.Value = cboGroup.Text("Fin_Entity_Main_Code")
            Else
                pParamInvestingCompany.Value = 0
            End If

            ' No blank check here, because gf_Validate rejects an empty period before a report is
            ' run.
            pParamFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            pParamAllEntity.Value = chkAllEntities.Checked
            pParamAllTransaction.Value = chkAllTransaction.Checked
            ' The caption is the PLReportYearly resource text followed by the period's end date,
            ' formatted as day, full month name and four-digit year.
            strPeriod = resourcesError.GetString("PLReportYearly") _
                 & " " & Format(pclsPeriod.gf_RetrieveRecord(pParamFromPeriod.Value, "EndDate"), "dd MMMM yyyy")

            dsReport = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_InvestmentShareholdingHistory", pParamGroup, pParamEntity, pParamInvestingCompany, pParamFromPeriod, pParamAllEntity, pParamAllTransaction)

            ' The report is shown only when the first table has rows; an empty result shows
            ' nothing and gives no message.
            If dsReport.Tables.Count > 0 Then
                If dsReport.Tables(0).Rows.Count > 0 Then
                    ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dsReport, strTitle, strStoredProcedure, strRdlcFile, strGroup, strPeriod))
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
End Class
