' Builds two cash-flow reconciliation working reports, an account-balance view and a
' profit-and-loss view, and shows them in a report viewer. The public gf_IntializeForm overload
' only puts saved selections back into the screen controls and locks them. gf_ProcessReport and
' gf_ProcessNonCashRpt each turn the selections into SQL parameters, call one stored procedure,
' build a title from the period end date, and pass the resulting DataSet to gclsReport.
' gf_ProcessReport may first call gf_RetrieveCFPeriodCode, which uses a second stored procedure to
' turn the chosen period into another period code.
Imports FMergeBusiness
Imports MelbeTor
Imports DrateTix
Imports System.Data.SqlClient

Public Class clsRptCFReconWorkingAcc
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Shared by both report methods: it is called with a period code and "EndDate", and CDate is
    ''' applied to the result, so a value that is not a date raises an exception into the caller's
    ''' Catch.
    ''' </summary>
    Private pclsPeriod As New clsPeriod
    ''' <summary>
    ''' Turns a DataSet, the .rdlc file, the data set name, the caption and the title into a form,
    ''' which clsData.ShowForm then displays.
    ''' </summary>
    Private gclsReport As New clsReportView

#Region "Abstract Function "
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

    ''' <summary>
    ''' Puts a saved report's title, period, group and entity into the controls and then disables
    ''' them. Each saved value passes through clsExtended.IsDBStrNull first. Returns True on
    ''' success, or False after any exception is passed to gclsError.gf_ErrorHandler.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef txtReportTitle As System.Windows.Forms.TextBox, _
                                     ByRef sReportTitle As String, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sPeriodCode As String, ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                     ByRef sGroupCode As String, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef sEntityCode As String) As Boolean
        Try
            txtReportTitle.Text = clsExtended.IsDBStrNull(sReportTitle)
            ' The group and entity lookups both key on the Fin_Entity_Main_Code column; only the
            ' period lookup uses Fin_Period_Code.
            cboPeriod.ReturnID(clsExtended.IsDBStrNull(sPeriodCode), "Fin_Period_Code")
            cboGroup.ReturnID(clsExtended.IsDBStrNull(sGroupCode), "Fin_Entity_Main_Code")
            cboEntity.ReturnID(clsExtended.IsDBStrNull(sEntityCode), "Fin_Entity_Main_Code")

            ' Disabled after filling, so the user cannot change the restored selections.
            txtReportTitle.Enabled = False
            cboPeriod.Enabled = False
            cboGroup.Enabled = False
            cboEntity.Enabled = False

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    Public Sub gf_ProcessReport(ByRef Rpt_Container As Rpt_Container, ByRef sGroupCode As String, ByRef cboGroup As FMerge_LookUp, ByRef sEntityCode As String, _
                                ByRef cboEntity As FMerge_LookUp, ByRef sOptionType As String, _
                                ByRef sPeriodCode As String, ByRef chkRemoveZero As System.Windows.Forms.CheckBox, ByRef chkShowDetail As System.Windows.Forms.CheckBox, _
                                ByRef sReportType As String, ByRef sReportTitle As String, ByRef sFormText As String)

        Try
            Dim prmGroup, prmParent, prmEntity, prmFinTo, prmRemoveZero, prmIsGroupOnly, prmShowAcc As SqlParameter
            Dim sRptName, sStoredProc, sReportFilePath As String
            Dim dsReport As DataSet
            Dim sEntityText, sReportTitle1, sFormText1 As String

            sReportFilePath = ""
            sReportTitle1 = ""
            sEntityText = ""
            sStoredProc = "Finproc_Rpt_CF_ReconWork_AccBalance"


            prmGroup = New SqlParameter("@FinGroup", SqlDbType.Int)
            prmParent = New SqlParameter("@FinParent", SqlDbType.Int)
            prmEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            prmFinTo = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            prmRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            prmIsGroupOnly = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            prmShowAcc = New SqlParameter("@ShowAcc", SqlDbType.Bit)


            sReportFilePath = "Rpt_BalanceSheet.rdlc"
            sRptName = "DS_Temp_Rpt_QuanliyingSummary"

            ' @FinParent gets Nothing; every other parameter is filled from the arguments or from
            ' GroupId.
            prmGroup.Value = GroupId
            prmParent.Value = Nothing

            ' An empty group code means a single entity was chosen. For example, sGroupCode = ""
            ' and sEntityCode = "105" send @FinEntity 105 and @bGroupOnly 1, with the caption from
            ' cboEntity. sGroupCode = "12" sends @FinEntity 12 and @bGroupOnly 0, with the caption
            ' from cboGroup.
            If sGroupCode = "" Then
                prmEntity.Value = sEntityCode
                prmIsGroupOnly.Value = True
                sEntityText = cboEntity.Text
            Else
                prmEntity.Value = sGroupCode
                prmIsGroupOnly.Value = False
                sEntityText = cboGroup.Text
            End If

            If sReportType = "3000" Then
                prmFinTo.Value = sPeriodCode
            End If

            ' The third argument is sent as @IsBF = 1, and the period code the procedure returns
            ' becomes @FinToPeriod in place of sPeriodCode.
            If sReportType = "2000" Then
                prmFinTo.Value = gf_RetrieveCFPeriodCode(sPeriodCode, sOptionType, True)
            End If

            prmRemoveZero.Value = chkRemoveZero.Checked
            prmShowAcc.Value = chkShowDetail.Checked

            sFormText1 = sFormText
            ' Built before the report query runs: the BSReportTitle resource text followed by the
            ' end date of the @FinToPeriod period as "dd MMMM yyyy", which gives a two-digit day,
            ' the full month name and a four-digit year.
            sReportTitle1 = clsError.resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(prmFinTo.Value, "EndDate")), "dd MMMM yyyy")

            dsReport = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sStoredProc, _
            prmGroup, prmParent, prmEntity, prmFinTo, prmRemoveZero, prmIsGroupOnly, prmShowAcc)


            ' A report form is built and shown only when the procedure returned at least one
            ' table.
            If dsReport.Tables.Count > 0 Then
                clsData.ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dsReport, sFormText1, sRptName, sReportFilePath, sEntityText, sReportTitle1))
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    Private Function gf_RetrieveCFPeriodCode(ByRef sPeriodCode As String, ByRef sOptionType As String, ByRef blnIsBFReport As Boolean) As String
        Try
            Dim prmGroup, prmFinToPeriod, prmIsBF, prmOptionType, prmPeriodCode As SqlParameter
            Dim sStoredProc As String

            gf_RetrieveCFPeriodCode = "0"

            sStoredProc = "Movement_CF_ReconWork_RetrievePeriod"

            prmGroup = New SqlParameter("@FinGroup", SqlDbType.Int)
            prmFinToPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            prmIsBF = New SqlParameter("@IsBF", SqlDbType.Bit)
            prmOptionType = New SqlParameter("@OptionType", SqlDbType.Int)
            prmPeriodCode = New SqlParameter("@PeriodCode", SqlDbType.Int)

            prmGroup.Value = GroupId
            prmFinToPeriod.Value = sPeriodCode
            prmIsBF.Value = blnIsBFReport
            prmOptionType.Value = sOptionType
            ' Marked as output so the procedure can write the period code back into
            ' prmPeriodCode.Value after the call.
            prmPeriodCode.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProc, prmGroup, prmFinToPeriod, prmIsBF, prmOptionType, prmPeriodCode)

            gf_RetrieveCFPeriodCode = prmPeriodCode.Value

        Catch ex As Exception
            gf_RetrieveCFPeriodCode = "0"
        End Try
    End Function

    Public Sub gf_ProcessNonCashRpt(ByRef Rpt_Container As Rpt_Container, ByRef sGroupCode As String, ByRef cboGroup As FMerge_LookUp, ByRef sEntityCode As String, _
                                ByRef cboEntity As FMerge_LookUp, ByRef sOptionType As String, _
                                ByRef sPeriodCode As String, ByRef chkRemoveZero As System.Windows.Forms.CheckBox, ByRef chkShowDetail As System.Windows.Forms.CheckBox, _
                                ByRef sReportTitle As String, ByRef sFormText As String)
        Try
            Dim prmGroup, prmParent, prmEntity, prmOptionType, prmFinTo, prmRemoveZero, prmIsGroupOnly, prmShowAcc As SqlParameter
            Dim sRptName, sStoredProc, sReportFilePath As String
            Dim dsReport As DataSet
            Dim sEntityText, sReportTitle1, sFormText1 As String

            sReportFilePath = ""
            sReportTitle1 = ""
            sEntityText = ""
            sStoredProc = "Finproc_Rpt_CF_ReconWork_PL"

            prmGroup = New SqlParameter("@FinGroup", SqlDbType.Int)
            prmParent = New SqlParameter("@FinParent", SqlDbType.Int)
            prmEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            prmOptionType = New SqlParameter("@OptionType", SqlDbType.Int)
            prmFinTo = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            prmRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            prmIsGroupOnly = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            prmShowAcc = New SqlParameter("@ShowAcc", SqlDbType.Bit)

            sReportFilePath = "Rpt_ProfitLoss.rdlc"
            sRptName = "DS_Temp_Rpt_QuanliyingSummary"

            prmGroup.Value = GroupId
            prmParent.Value = Nothing

            ' Uses the same group-or-entity rule as gf_ProcessReport: an empty group code sends
            ' the entity code with @bGroupOnly = 1.
            If sGroupCode = "" Then
                prmEntity.Value = sEntityCode
                prmIsGroupOnly.Value = True
                sEntityText = cboEntity.Text
            Else
                prmEntity.Value = sGroupCode
                prmIsGroupOnly.Value = False
                sEntityText = cboGroup.Text
            End If

            prmOptionType.Value = sOptionType
            prmFinTo.Value = sPeriodCode
            prmRemoveZero.Value = chkRemoveZero.Checked
            prmShowAcc.Value = chkShowDetail.Checked

            sFormText1 = sFormText

            ' sOptionType picks the title resource: "1000" uses PLReportMonthly, "2000" uses
            ' PLReportQuarterly, and "3000" uses PLReportYearly with " (YTD)" appended. Each title
            ' adds the end date as "dd MMM yyyy", with a short month name. Any other value leaves
            ' the title empty, but the report still runs.
            If sOptionType = "1000" Then
                sReportTitle1 = clsError.resourcesError.GetString("PLReportMonthly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(prmFinTo.Value, "EndDate")), "dd MMM yyyy")
            End If
            If sOptionType = "2000" Then
                sReportTitle1 = clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(prmFinTo.Value, "EndDate")), "dd MMM yyyy")
            End If
            If sOptionType = "3000" Then
                sReportTitle1 = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(prmFinTo.Value, "EndDate")), "dd MMM yyyy") & " (YTD)"
            End If

            dsReport = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sStoredProc, _
            prmGroup, prmParent, prmEntity, prmOptionType, prmFinTo, prmRemoveZero, prmIsGroupOnly, prmShowAcc)

            ' As in gf_ProcessReport, the form is shown only if at least one table came back.
            If dsReport.Tables.Count > 0 Then
                clsData.ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dsReport, sFormText1, sRptName, sReportFilePath, sEntityText, sReportTitle1))
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try


    End Sub

End Class
