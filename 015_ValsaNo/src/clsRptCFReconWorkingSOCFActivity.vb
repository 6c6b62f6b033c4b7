' Shows the cash-flow reconciliation working report for the activity section chosen by a header
' code, filtered by nine IntercoCF flags. The gf_IntializeForm overload looks up the header
' description and returns it as the title through the ByRef sReportTitle. It also puts the saved
' period, group, entity and IntercoCF selections into the controls and disables them.
' gf_ProcessReport turns the selections into parameters for
' Finproc_Rpt_CF_ReconWorking_SOCF_Activity, builds a title from the option type text and the
' period end date, and shows the result with Rpt_CF_ReconWork_Activity.rdlc. The fields are
' shared: pclsPeriod supplies period end dates and gclsReport builds the viewer form.
Imports FMergeBusiness
Imports MelbeTor
Imports DrateTix

Public Class clsRptCFReconWorkingSOCFActivity
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Gives gf_ProcessReport the period's EndDate, which CDate then converts for the title.
    ''' </summary>
    Private pclsPeriod As New clsPeriod
    ''' <summary>
    ''' Builds the viewer form from the DataSet and report settings; clsData.ShowForm displays it.
    ''' </summary>
    Private gclsReport As New clsReportView


#Region "Abstract Function"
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
    ''' Returns True after filling and locking the controls, or False after passing any exception to
    ''' gclsError.gf_ErrorHandler. Because sReportTitle is ByRef, the caller's variable receives the
    ''' description that was looked up, or "" when no row matches.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef sReportType As String, ByRef txtReportTitle As System.Windows.Forms.TextBox, _
                                     ByRef sReportTitle As String, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sPeriodCode As String, ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                     ByRef sGroupCode As String, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef sEntityCode As String, _
                                     ByRef blnCFInterCo1 As Boolean, ByRef blnCFInterCo2 As Boolean, ByRef blnCFInterCo3 As Boolean, ByVal blnCFInterCo4 As Boolean, _
                                     ByRef blnCFInterCo5 As Boolean, ByRef blnCFInterCo6 As Boolean, ByVal blnCFInterCo7 As Boolean, ByRef blnCFInterCo8 As Boolean, _
                                     ByRef blnCFInterCo9 As Boolean, _
                                     ByRef chkIntercoCF1 As System.Windows.Forms.CheckBox, ByRef chkIntercoCF2 As System.Windows.Forms.CheckBox, _
                                     ByRef chkIntercoCF3 As System.Windows.Forms.CheckBox, ByRef chkIntercoCF4 As System.Windows.Forms.CheckBox, _
                                     ByRef chkIntercoCF5 As System.Windows.Forms.CheckBox, ByRef chkIntercoCF6 As System.Windows.Forms.CheckBox, _
                                     ByRef chkIntercoCF7 As System.Windows.Forms.CheckBox, ByRef chkIntercoCF8 As System.Windows.Forms.CheckBox, _
                                     ByRef chkIntercoCF9 As System.Windows.Forms.CheckBox, _
                                     ByRef chkExcludeAll As System.Windows.Forms.CheckBox) As Boolean
        Try
            Dim sSQLCommand As String
            Dim dsReport As New DataSet
            Dim prmHeaderCode As SqlClient.SqlParameter

            ' Cleared first, so a header code with no matching row leaves an empty title instead
            ' of the caller's earlier value.
            sReportTitle = ""

            ' Report title display
            sSQLCommand = "SELECT Description FROM M_CashFlow_Header WITH (NOLOCK) WHERE HeaderCode = @HeaderCode"
            ' The header code is sent as a parameter rather than joined into the SQL text.
            ' If(sReportType, "") sends an empty string when sReportType is Nothing.
            prmHeaderCode = New SqlClient.SqlParameter("@HeaderCode", SqlDbType.NVarChar)
            prmHeaderCode.Value = If(sReportType, "")

            ' CommandType.Text runs the plain SELECT through the same helper that the
            ' stored-procedure calls use.
            dsReport = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQLCommand, prmHeaderCode)

            With dsReport
                ' The table count and the row count are both checked, so an empty result keeps the
                ' title as "". Only the first row's Description is used, and a DBNull there fails
                ' the String assignment and lands in the Catch.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sReportTitle = .Rows(0).Item("Description")
                        End If
                    End With
                End If
            End With


            ' The title box gets the description just read, passed through clsExtended.IsDBStrNull
            ' in the same way as the codes.
            txtReportTitle.Text = clsExtended.IsDBStrNull(sReportTitle)
            cboPeriod.ReturnID(clsExtended.IsDBStrNull(sPeriodCode), "Fin_Period_Code")
            cboGroup.ReturnID(clsExtended.IsDBStrNull(sGroupCode), "Fin_Entity_Main_Code")
            cboEntity.ReturnID(clsExtended.IsDBStrNull(sEntityCode), "Fin_Entity_Main_Code")

            ' When all nine flags are True, only chkExcludeAll is ticked and the nine boxes keep
            ' their current state. Otherwise chkExcludeAll is cleared and each box mirrors its
            ' flag. For example, flags 1 to 8 True and flag 9 False leave chkExcludeAll unchecked,
            ' boxes 1 to 8 checked and box 9 unchecked.
            If blnCFInterCo1 = True And blnCFInterCo2 = True And blnCFInterCo3 = True And blnCFInterCo4 = True And blnCFInterCo5 = True And blnCFInterCo6 = True And blnCFInterCo7 = True And blnCFInterCo8 = True And blnCFInterCo9 = True Then
                chkExcludeAll.Checked = True
            Else
                chkExcludeAll.Checked = False

                chkIntercoCF1.Checked = blnCFInterCo1
                chkIntercoCF2.Checked = blnCFInterCo2
                chkIntercoCF3.Checked = blnCFInterCo3
                chkIntercoCF4.Checked = blnCFInterCo4
                chkIntercoCF5.Checked = blnCFInterCo5
                chkIntercoCF6.Checked = blnCFInterCo6
                chkIntercoCF7.Checked = blnCFInterCo7
                chkIntercoCF8.Checked = blnCFInterCo8
                chkIntercoCF9.Checked = blnCFInterCo9
            End If


            ' Every control is disabled, so the restored title, selections and flags are shown
            ' read-only.
            txtReportTitle.Enabled = False
            cboPeriod.Enabled = False
            cboGroup.Enabled = False
            cboEntity.Enabled = False

            chkExcludeAll.Enabled = False
            chkIntercoCF1.Enabled = False
            chkIntercoCF2.Enabled = False
            chkIntercoCF3.Enabled = False
            chkIntercoCF4.Enabled = False
            chkIntercoCF5.Enabled = False
            chkIntercoCF6.Enabled = False
            chkIntercoCF7.Enabled = False
            chkIntercoCF8.Enabled = False
            chkIntercoCF9.Enabled = False

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs the activity report for the header code held in sReportType. Nothing is returned; any
    ''' exception goes to gclsError.gf_ErrorHandler and no report is shown.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef Rpt_Container As Rpt_Container, ByRef sGroupCode As String, ByRef cboGroup As FMerge_LookUp, ByRef sEntityCode As String, _
                                 ByRef cboEntity As FMerge_LookUp, ByRef cboOptionType As FMerge_LookUp, _
                                 ByRef sPeriodCode As String, ByRef blnInterCoCF1 As Boolean, ByRef blnInterCoCF2 As Boolean, _
                                 ByRef blnInterCoCF3 As Boolean, ByRef blnInterCoCF4 As Boolean, ByRef blnInterCoCF5 As Boolean, _
                                 ByRef blnInterCoCF6 As Boolean, ByRef blnInterCoCF7 As Boolean, ByRef blnInterCoCF8 As Boolean, _
                                 ByRef blnInterCoCF9 As Boolean, ByRef chkHideSubEntityNoData As System.Windows.Forms.CheckBox, ByRef sReportType As String, ByRef sReportTitle As String, ByRef sFormText As String)

        Try
            Dim prmGroupCode, prmEntityCode, prmIsGroup, prmOptionType, prmFinPeriod As SqlClient.SqlParameter
            Dim prmIntercoCF1, prmIntercoCF2, prmIntercoCF3, prmIntercoCF4, prmIntercoCF5, prmIntercoCF6, prmIntercoCF7, prmIntercoCF8, prmIntercoCF9 As SqlClient.SqlParameter
            Dim prmHideSubEntityNoData As SqlClient.SqlParameter
            Dim prmFinHeader As SqlClient.SqlParameter
            Dim sRptName, sStoredProc, sReportFilePath As String
            Dim dsReport As DataSet
            Dim sEntityText, sReportTitle1, sFormText1 As String

            sReportTitle1 = ""
            sEntityText = ""

            sStoredProc = "Finproc_Rpt_CF_ReconWorking_SOCF_Activity"

            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            prmIsGroup = New SqlClient.SqlParameter("@IsGroup", SqlDbType.Bit)
            prmOptionType = New SqlClient.SqlParameter("@OptionType", SqlDbType.Int)
            prmFinPeriod = New SqlClient.SqlParameter("@FinPeriod", SqlDbType.Int)
            prmIntercoCF1 = New SqlClient.SqlParameter("@IntercoCF1", SqlDbType.Bit)
            prmIntercoCF2 = New SqlClient.SqlParameter("@IntercoCF2", SqlDbType.Bit)
            prmIntercoCF3 = New SqlClient.SqlParameter("@IntercoCF3", SqlDbType.Bit)
            prmIntercoCF4 = New SqlClient.SqlParameter("@IntercoCF4", SqlDbType.Bit)
            prmIntercoCF5 = New SqlClient.SqlParameter("@IntercoCF5", SqlDbType.Bit)
            prmIntercoCF6 = New SqlClient.SqlParameter("@IntercoCF6", SqlDbType.Bit)
            prmIntercoCF7 = New SqlClient.SqlParameter("@IntercoCF7", SqlDbType.Bit)
            prmIntercoCF8 = New SqlClient.SqlParameter("@IntercoCF8", SqlDbType.Bit)
            prmIntercoCF9 = New SqlClient.SqlParameter("@IntercoCF9", SqlDbType.Bit)
            prmHideSubEntityNoData = New SqlClient.SqlParameter("@HideSubEntityNoData", SqlDbType.Bit)
            prmFinHeader = New SqlClient.SqlParameter("@Fin_HeaderCode", SqlDbType.Int)

            sReportFilePath = "Rpt_CF_ReconWork_Activity.rdlc"
            sRptName = "DS_Temp_Rpt_QuanliyingSummary"

            prmGroupCode.Value = GroupId

            ' A non-empty group code takes priority: it is sent as @EntityCode with @IsGroup = 1,
            ' and the caption comes from cboGroup. Here the flag is 1 for a group, while the other
            ' class sets @bGroupOnly to 1 for an entity. For example, sGroupCode = "" and
            ' sEntityCode = "105" send @EntityCode 105 and @IsGroup 0.
            If sGroupCode <> "" Then
                prmEntityCode.Value = sGroupCode
                prmIsGroup.Value = True
                sEntityText = cboGroup.Text
            Else
                prmEntityCode.Value = sEntityCode
                prmIsGroup.Value = False
                sEntityText = cboEntity.Text
            End If
            ' The value for the Int @OptionType is read with Text("ParameterID"), while the title
            ' below uses the lookup's plain Text.
            prmOptionType.Value = cboOptionType.Text("ParameterID")
            prmFinPeriod.Value = sPeriodCode
            ' Each IntercoCF flag is passed straight through as its own Bit parameter; no flag is
            ' combined or derived here.
            prmIntercoCF1.Value = blnInterCoCF1
            prmIntercoCF2.Value = blnInterCoCF2
            prmIntercoCF3.Value = blnInterCoCF3
            prmIntercoCF4.Value = blnInterCoCF4
            prmIntercoCF5.Value = blnInterCoCF5
            prmIntercoCF6.Value = blnInterCoCF6
            prmIntercoCF7.Value = blnInterCoCF7
            prmIntercoCF8.Value = blnInterCoCF8
            prmIntercoCF9.Value = blnInterCoCF9
            prmHideSubEntityNoData.Value = chkHideSubEntityNoData.Checked
            ' This is the same header code that gf_IntializeForm uses for the title lookup, sent
            ' here as the Int @Fin_HeaderCode, so it must be numeric text or the execute call
            ' falls into the Catch.
            prmFinHeader.Value = sReportType

            sFormText1 = sFormText
            ' The title is the option type text, a space, and the period end date as "dd MMMM
            ' yyyy". It is built before the query, so a failed end-date lookup stops the method
            ' before the procedure runs.
            sReportTitle1 = cboOptionType.Text & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(prmFinPeriod.Value, "EndDate")), "dd MMMM yyyy")

            dsReport = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sStoredProc, _
                                                                      prmGroupCode, prmEntityCode, prmIsGroup, prmOptionType, prmFinPeriod, prmIntercoCF1, prmIntercoCF2, prmIntercoCF3, prmIntercoCF4, _
                                                                      prmIntercoCF5, prmIntercoCF6, prmIntercoCF7, prmIntercoCF8, prmIntercoCF9, _
                                                                      prmHideSubEntityNoData, prmFinHeader)


            ' The viewer form is created and shown only when at least one table came back.
            If dsReport.Tables.Count > 0 Then
                clsData.ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dsReport, sFormText1, sRptName, sReportFilePath, sEntityText, sReportTitle1))
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub


End Class
