' Builds the Statement of Financial Position and Statement of Profit or Loss workbooks for a
' package batch from the user's form controls. Each gf_Initialize function picks a gf_Process
' routine from the checked options, then renames the returned table and hands it to
' gclsReport.gf_ExportExcel. The balance sheet routines fill a fixed set of SqlParameters, run one
' stored procedure through clsConnection and return the dataset, title, entity or group name and
' dated description through ByRef arguments. Those routines rethrow every exception, so the
' calling function is where a failure becomes sErrorMsg and a False result.
Imports FMergeBusiness
Imports Microsoft.Reporting.WinForms

Partial Public Class clsRptPackageFSBatch
    Inherits clsData

#Region "Statement of Financial Position"
    'Initizlize the report
    Private Function gf_InitializeSOFPRpt(ByRef cboDetails As DrateTix.FMerge_LookUp,
                                         ByRef rdYearToDate As RadioButton,
                                         ByRef rdAnalysisYearly As RadioButton, ByRef rdAnalysisQuarterly As RadioButton, ByRef rdAnalysisComparison As RadioButton,
                                         ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp,
                                         ByRef cboEntity As DrateTix.FMerge_LookUp,
                                         ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox,
                                         ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef cboFormatType As DrateTix.FMerge_LookUp,
                                         ByRef chkCustomDetailTotalOnly As CheckBox,
                                         ByRef txtLocation As DrateTix.FMerge_TextBox,
                                         ByRef sWsDesc As String, ByRef sErrorMsg As String) As Boolean
        ' Any exception from a process routine, the table rename or the export lands in the Catch
        ' below, so the caller sees a Boolean and a message rather than an exception.
        Try
            ' The result is set to True first and is only changed to False by the Catch, so
            ' reaching the end of the Try means success.
            gf_InitializeSOFPRpt = True
            Dim dsReport As New DataSet
            ' This is the report definition file passed to the exporter. It is not the same as the
            ' sReportName parameter of the process routines, which receives strFileName.
            Dim sReportName As String = "Rpt_BalanceSheet.rdlc"
            ' The same name is used to rename the dataset's table and is passed to the exporter,
            ' so both calls must keep using this one variable.
            Dim sTblName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim strGroupName As String = ""
            Dim strReportDesc As String = ""
            Dim strFileName As String = ""
            ' A fresh viewer is created on every call and is used only as an argument to the Excel
            ' export.
            Dim rptView As New ReportViewer

            ' A ParameterID of 4 selects one of the per-option routines below. Any other value
            ' goes to the group routine in the Else branch.
            If cboDetails.Text("ParameterID") = 4 Then
                'Select report type
                If rdYearToDate.Checked Then
                    ' The Ifs are independent rather than ElseIf. If more than one button reports
                    ' Checked, each routine runs in turn and the last one leaves its dataset and
                    ' strings. If none is checked, dsReport stays an empty DataSet and strFileName
                    ' stays "", and the export still runs.
                    gf_ProcessBSRpt(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, cboFormatType, chkCustomDetailTotalOnly, dsReport,
                                    strFileName, strGroupName, strReportDesc)
                End If
                ' The yearly choice passes rdAnalysisYearly as the selector, which is checked
                ' here, so the condensed routine takes its yearly procedure.
                If rdAnalysisYearly.Checked Then
                    gf_ProcessBSRptCondensed(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, rdAnalysisYearly, cboFormatType, chkCustomDetailTotalOnly,
                                            dsReport, strFileName, strGroupName, strReportDesc)
                End If
                ' This branch also passes rdAnalysisYearly. The condensed routine takes its
                ' quarterly procedure only when that button is not checked.
                If rdAnalysisQuarterly.Checked Then
                    gf_ProcessBSRptCondensed(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, rdAnalysisYearly, cboFormatType, chkCustomDetailTotalOnly,
                                            dsReport, strFileName, strGroupName, strReportDesc)
                End If
                ' The comparison choice uses the multiple-period procedure with the same twelve
                ' arguments as the year-to-date routine.
                If rdAnalysisComparison.Checked Then
                    gf_ProcessBSRptMutiP(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, cboFormatType, chkCustomDetailTotalOnly,
                                         dsReport, strFileName, strGroupName, strReportDesc)
                End If
            Else
                ' The comparison button's state is passed as blnMutiple. The group procedure
                ' therefore gets one call for both single and comparison layouts.
                gf_ProcessBSRptGroup(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, cboFormatType, chkCustomDetailTotalOnly, dsReport, strFileName,
                                     strGroupName, strReportDesc, rdAnalysisComparison.Checked)
            End If
            ' The rename runs on dsReport even when no routine replaced it, so an empty DataSet
            ' reaches this call on an unmatched selection.
            ps_ChangeDSTblName(dsReport, sTblName)
            ' strFileName holds the title set by the process routine, for example "Consolidated
            ' Statement of Financial Position" when a group is chosen. It is written to the folder
            ' in txtLocation.
            gclsReport.gf_ExportExcel(rptView, dsReport, strFileName, sTblName, sReportName, strGroupName, strReportDesc, txtLocation.Text, sWsDesc)
        Catch ex As Exception
            ' Only the message text is kept for the caller. The exception object and its stack are
            ' dropped here.
            sErrorMsg = ex.Message
            gf_InitializeSOFPRpt = False
        End Try
    End Function
    'Process report - Statement of Financial Position
    Private Sub gf_ProcessBSRpt(ByRef cboFromPeriod As DrateTix.FMerge_LookUp,
                               ByRef cboGroup As DrateTix.FMerge_LookUp,
                               ByRef cboEntity As DrateTix.FMerge_LookUp,
                               ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox,
                               ByRef cboLevel As DrateTix.FMerge_LookUp,
                               ByRef cboFormatType As DrateTix.FMerge_LookUp, ByRef chkCustomDetailTotalOnly As CheckBox,
                               ByRef inDataset As DataSet,
                               ByRef sReportName As String, ByRef strGroupName As String, ByRef strReportDesc As String)
        Try
            ' The eleven parameters match the argument list of Finproc_Rpt_BalanceSheet. The order
            ' in the call below mirrors these declarations.
            Dim sqlParGroup As New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            Dim sqlParParent As New SqlClient.SqlParameter("@FinParent", SqlDbType.Int)
            Dim sqlParEntity As New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            Dim sqlParToPeriod As New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim sqlParLevel As New SqlClient.SqlParameter("@intLevel", SqlDbType.Int)
            Dim sqlParRemoveZero As New SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim sqlParGroupOnly As New SqlClient.SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim sqlParShowACC As New SqlClient.SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim sqlParProofOfMI As New SqlClient.SqlParameter("@ProofOfMI", SqlDbType.Bit)
            Dim sqlParIntCustomize As New SqlClient.SqlParameter("@intCustomize", SqlDbType.Int)
            Dim sqlParCustomDetailTotalOnly As New SqlClient.SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            ' GroupId is read from shared state, not from the form, so it must be set before this
            ' runs.
            sqlParGroup.Value = GroupId
            ' Value is Nothing rather than DBNull.Value. ADO.NET treats a null Value as an omitted
            ' argument, so the procedure's own default for @FinParent applies.
            sqlParParent.Value = Nothing

            ' An empty group code means a single-entity report. The entity lookup supplies the
            ' code, @bGroupOnly is True and the entity's display text becomes the group name.
            ' Otherwise the group's code is sent with @bGroupOnly False and the title gets the
            ' "Consolidated" prefix.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                sReportName = "Statement of Financial Position"
                sqlParEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sqlParGroupOnly.Value = True
                strGroupName = cboEntity.Text
            Else
                sReportName = "Consolidated Statement of Financial Position"
                sqlParEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                sqlParGroupOnly.Value = False
                strGroupName = cboGroup.Text
            End If

            ' The "from" period lookup supplies @FinToPeriod, so the selected period is the
            ' closing period of the statement.
            sqlParToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            sqlParLevel.Value = cboLevel.Text("ParameterID")
            sqlParRemoveZero.Value = chkRemoveZero.Checked
            sqlParShowACC.Value = chkShowDetail.Checked
            ' The proof-of-MI flag is fixed at False on this path, whatever the form shows.
            sqlParProofOfMI.Value = False
            sqlParIntCustomize.Value = cboFormatType.Text("Fin_CustomReport")
            sqlParCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' The description is the resource title, a space and the period's end date in "dd MMMM
            ' yyyy" form: two-digit day, full month name, four-digit year, so day 5 prints as 05.
            ' If EndDate cannot be converted by CDate, the exception is rethrown and becomes
            ' sErrorMsg in the caller.
            strReportDesc = clsError.resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(sqlParToPeriod.Value, "EndDate")), "dd MMMM yyyy")

            ' The returned DataSet replaces the caller's dsReport object through the ByRef
            ' argument, rather than being merged into it.
            inDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure,
                                                        "Finproc_Rpt_BalanceSheet",
                                                        sqlParGroup,
                                                        sqlParParent,
                                                        sqlParEntity,
                                                        sqlParToPeriod,
                                                        sqlParLevel,
                                                        sqlParRemoveZero,
                                                        sqlParGroupOnly,
                                                        sqlParShowACC,
                                                        sqlParProofOfMI,
                                                        sqlParIntCustomize,
                                                        sqlParCustomDetailTotalOnly)
        Catch ex As Exception
            ' A bare Throw keeps the original stack trace for the caller's Catch.
            Throw

        End Try
    End Sub
    'Process report - Statement of Financial Position - Condensed
    Private Sub gf_ProcessBSRptCondensed(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp,
                                         ByRef cboEntity As DrateTix.FMerge_LookUp,
                                         ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox,
                                         ByRef cboLevel As DrateTix.FMerge_LookUp,
                                         ByRef rdYearToPeriod As RadioButton, ByRef cboFormatType As DrateTix.FMerge_LookUp, ByRef chkCustomDetailTotalOnly As CheckBox,
                                         ByRef inDataset As DataSet,
                                         ByRef sReportName As String, ByRef strGroupName As String, ByRef strReportDesc As String)
        Try
            Dim sqlParGroup As New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            Dim sqlParParent As New SqlClient.SqlParameter("@FinParent", SqlDbType.Int)
            Dim sqlParEntity As New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            Dim sqlParToPeriod As New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim sqlParLevel As New SqlClient.SqlParameter("@intLevel", SqlDbType.Int)
            Dim sqlParRemoveZero As New SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim sqlParGroupOnly As New SqlClient.SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim sqlParShowACC As New SqlClient.SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim sqlParProofOfMI As New SqlClient.SqlParameter("@ProofOfMI", SqlDbType.Bit)
            Dim sqlParIntCustomize As New SqlClient.SqlParameter("@intCustomize", SqlDbType.Int)
            Dim sqlParCustomDetailTotalOnly As New SqlClient.SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)
            ' Holds the stored procedure name, chosen below by the state of the selector button.
            Dim sPor As String

            sqlParGroup.Value = GroupId
            sqlParParent.Value = Nothing

            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                sReportName = "Statement of Financial Position"
                sqlParEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sqlParGroupOnly.Value = True
                strGroupName = cboEntity.Text
            Else
                sReportName = "Consolidated Statement of Financial Position"
                sqlParEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                sqlParGroupOnly.Value = False
                strGroupName = cboGroup.Text
            End If

            sqlParToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            sqlParLevel.Value = cboLevel.Text("ParameterID")
            sqlParRemoveZero.Value = chkRemoveZero.Checked
            sqlParProofOfMI.Value = False
            sqlParShowACC.Value = chkShowDetail.Checked
            sqlParIntCustomize.Value = cboFormatType.Text("Fin_CustomReport")
            sqlParCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked


            ' The caller always passes rdAnalysisYearly here, so a checked yearly button selects
            ' the yearly procedure and an unchecked one the quarterly procedure.
            If rdYearToPeriod.Checked Then
                sPor = "Finproc_Rpt_BalanceSheetCondensedYear"
                ' On the yearly path the date in the description comes from the last period of
                ' clsData.CurrentYear, not from the selected period. The selected period is still
                ' sent as @FinToPeriod.
                strReportDesc = clsError.resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(clsExtended.gf_retrieveMaxPeriod(clsData.CurrentYear), "EndDate")), "dd MMMM yyyy")
            Else
                sPor = "Finproc_Rpt_BalanceSheetCondensedQuarterly"
                ' On the quarterly path the description uses the selected period's end date, the
                ' same way as the year-to-date routine.
                strReportDesc = clsError.resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(cboFromPeriod.Text("Fin_Period_Code"), "EndDate")), "dd MMMM yyyy")
            End If


            ' Both condensed procedures receive the same eleven parameters in the same order. Only
            ' the procedure name differs.
            inDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure,
                                                        sPor,
                                                        sqlParGroup,
                                                        sqlParParent,
                                                        sqlParEntity,
                                                        sqlParToPeriod,
                                                        sqlParLevel,
                                                        sqlParRemoveZero,
                                                        sqlParGroupOnly,
                                                        sqlParShowACC,
                                                        sqlParProofOfMI,
                                                        sqlParIntCustomize,
                                                        sqlParCustomDetailTotalOnly)
        Catch ex As Exception
            ' Rethrown unchanged so gf_InitializeSOFPRpt reports it.
            Throw

        End Try
    End Sub
    'Process report - Statement of Financial Position - Multiple Period
    Private Sub gf_ProcessBSRptMutiP(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp,
                                     ByRef cboEntity As DrateTix.FMerge_LookUp,
                                     ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox,
                                     ByRef cboLevel As DrateTix.FMerge_LookUp,
                                     ByRef cboFormatType As DrateTix.FMerge_LookUp, ByRef chkCustomDetailTotalOnly As CheckBox,
                                     ByRef inDataset As DataSet,
                                     ByRef sReportName As String, ByRef strGroupName As String, ByRef strReportDesc As String)
        ' Parameter setup, entity/group choice and description match the year-to-date routine.
        ' Only the procedure name in the call differs.
        Try
            Dim sqlParGroup As New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            Dim sqlParParent As New SqlClient.SqlParameter("@FinParent", SqlDbType.Int)
            Dim sqlParEntity As New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            Dim sqlParToPeriod As New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim sqlParLevel As New SqlClient.SqlParameter("@intLevel", SqlDbType.Int)
            Dim sqlParRemoveZero As New SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim sqlParGroupOnly As New SqlClient.SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim sqlParShowACC As New SqlClient.SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim sqlParProofOfMI As New SqlClient.SqlParameter("@ProofOfMI", SqlDbType.Bit)
            Dim sqlParIntCustomize As New SqlClient.SqlParameter("@intCustomize", SqlDbType.Int)
            Dim sqlParCustomDetailTotalOnly As New SqlClient.SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            sqlParGroup.Value = GroupId
            sqlParParent.Value = Nothing

            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                sReportName = "Statement of Financial Position"
                sqlParEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sqlParGroupOnly.Value = True
                strGroupName = cboEntity.Text
            Else
                sReportName = "Consolidated Statement of Financial Position"
                sqlParEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                sqlParGroupOnly.Value = False
                strGroupName = cboGroup.Text
            End If

            sqlParToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            sqlParLevel.Value = cboLevel.Text("ParameterID")
            sqlParRemoveZero.Value = chkRemoveZero.Checked
            sqlParShowACC.Value = chkShowDetail.Checked
            sqlParProofOfMI.Value = False
            sqlParIntCustomize.Value = cboFormatType.Text("Fin_CustomReport")
            sqlParCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' The description shows only the closing period's end date, even though this is the
            ' comparison layout.
            strReportDesc = clsError.resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(sqlParToPeriod.Value, "EndDate")), "dd MMMM yyyy")

            ' Line continuations are used here, but the argument order is the same as in the other
            ' balance sheet calls.
            inDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                        "Finproc_Rpt_BalanceSheetMultiplePeriod", _
                                                        sqlParGroup, _
                                                        sqlParParent, _
                                                        sqlParEntity, _
                                                        sqlParToPeriod, _
                                                        sqlParLevel, _
                                                        sqlParRemoveZero, _
                                                        sqlParGroupOnly, _
                                                        sqlParShowACC, _
                                                        sqlParProofOfMI, _
                                                        sqlParIntCustomize, _
                                                        sqlParCustomDetailTotalOnly)
        Catch ex As Exception
            ' Rethrown unchanged so the calling function turns it into sErrorMsg.
            Throw

        End Try
    End Sub
    'Process report - Statement of Financial Position - Group
    Private Sub gf_ProcessBSRptGroup(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp,
                                     ByRef cboEntity As DrateTix.FMerge_LookUp,
                                     ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox,
                                     ByRef cboLevel As DrateTix.FMerge_LookUp,
                                     ByRef cboFormatType As DrateTix.FMerge_LookUp, ByRef chkCustomDetailTotalOnly As CheckBox,
                                     ByRef inDataset As DataSet,
                                     ByRef sReportName As String, ByRef strGroupName As String, ByRef strReportDesc As String,
                                     Optional ByVal blnMutiple As Boolean = False)
        ' Used when ParameterID is not 4. It sends one more parameter than the other routines, and
        ' its procedure takes twelve arguments.
        Try
            Dim sqlParGroup As New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            Dim sqlParParent As New SqlClient.SqlParameter("@FinParent", SqlDbType.Int)
            Dim sqlParEntity As New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            Dim sqlParToPeriod As New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim sqlParLevel As New SqlClient.SqlParameter("@intLevel", SqlDbType.Int)
            Dim sqlParRemoveZero As New SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim sqlParGroupOnly As New SqlClient.SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim sqlParShowACC As New SqlClient.SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim sqlParProofOfMI As New SqlClient.SqlParameter("@ProofOfMI", SqlDbType.Bit)
            Dim sqlParIntCustomize As New SqlClient.SqlParameter("@intCustomize", SqlDbType.Int)
            ' Typed as Int but assigned the Boolean blnMutiple below. ADO.NET converts the value
            ' when the command runs.
            Dim sqlParIntMP As New SqlClient.SqlParameter("@intMutiplePeriod", SqlDbType.Int)
            Dim sqlParCustomDetailTotalOnly As New SqlClient.SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            sqlParGroup.Value = GroupId
            sqlParParent.Value = Nothing

            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                sReportName = "Statement of Financial Position"
                sqlParEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                ' Unlike the other three routines, both branches here send @bGroupOnly False. The
                ' single-entity case differs from the consolidated one only in the code sent and
                ' the title.
                sqlParGroupOnly.Value = False
                strGroupName = cboEntity.Text
            Else
                sReportName = "Consolidated Statement of Financial Position"
                sqlParEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                sqlParGroupOnly.Value = False
                strGroupName = cboGroup.Text
            End If

            sqlParToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            sqlParLevel.Value = cboLevel.Text("ParameterID")
            sqlParRemoveZero.Value = chkRemoveZero.Checked
            sqlParShowACC.Value = chkShowDetail.Checked
            sqlParProofOfMI.Value = False
            sqlParIntCustomize.Value = cboFormatType.Text("Fin_CustomReport")
            ' blnMutiple defaults to False when the argument is omitted. The only caller shown
            ' passes rdAnalysisComparison.Checked.
            sqlParIntMP.Value = blnMutiple
            sqlParCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            strReportDesc = clsError.resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(sqlParToPeriod.Value, "EndDate")), "dd MMMM yyyy")

            ' @intMutiplePeriod is placed just before @CustomDetailTotalOnly, so the argument
            ' order differs from the other three calls.
            inDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                        "Finproc_Rpt_BalanceSheet_Group", _
                                                        sqlParGroup, _
                                                        sqlParParent, _
                                                        sqlParEntity, _
                                                        sqlParToPeriod, _
                                                        sqlParLevel, _
                                                        sqlParRemoveZero, _
                                                        sqlParGroupOnly, _
                                                        sqlParShowACC, _
                                                        sqlParProofOfMI, _
                                                        sqlParIntCustomize, _
                                                        sqlParIntMP, _
                                                        sqlParCustomDetailTotalOnly)
        Catch ex As Exception
            ' Rethrown so the single error path stays in the calling function.
            Throw

        End Try
    End Sub
#End Region

#Region "Statement of Profit or Loss"
    'Initizlize the report
    Private Function gf_InitializeSOPLRpt(ByRef cboDetails As DrateTix.FMerge_LookUp, ByRef chkCompare As CheckBox,
                                          ByRef rdYearToPeriod As RadioButton,
                                          ByRef rdYearToQuarter As RadioButton,
                                          ByRef rdYearToDate As RadioButton,
                                          ByRef rdAnalysisYearly As RadioButton, ByRef rdAnalysisQuarterly As RadioButton,
                                          ByRef rdAnalysisComparison As RadioButton, ByRef rdMultipleQuarterly As RadioButton,
                                          ByRef rdAnalysisComparisonYTD As RadioButton,
                                         ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp,
                                         ByRef cboEntity As DrateTix.FMerge_LookUp,
                                         ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox,
                                         ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef cboFormatType As DrateTix.FMerge_LookUp,
                                         ByRef chkCustomDetailTotalOnly As CheckBox,
                                         ByRef txtLocation As DrateTix.FMerge_TextBox,
                                         ByRef sWsDesc As String, ByRef sErrorMsg As String) As Boolean
        ' Same error contract as the financial position function: True unless an exception reaches
        ' the Catch, in which case sErrorMsg holds its message.
        Try
            gf_InitializeSOPLRpt = True
            Dim dsReport As New DataSet
            ' The profit or loss definition file is passed to the exporter. It is renamed to the
            ' same shared table name as the balance sheet.
            Dim sReportName As String = "Rpt_ProfitLoss.rdlc"
            Dim sTblName As String = "DS_Temp_Rpt_QuanliyingSummary"
            ' Holds the procedure name handed to the multiple-period routine, so two comparison
            ' choices can share one routine.
            Dim sComparePor As String
            Dim strGroupName As String = ""
            Dim strReportDesc As String = ""
            Dim strFileName As String = ""
            Dim rptView As New ReportViewer

            ' As in the balance sheet, 4 selects the per-option routines. Any other value uses the
            ' group routine, and only the period radio buttons apply there.
            If cboDetails.Text("ParameterID") = 4 Then
                'Select report type
                If chkCompare.Checked = False Then
                    ' Year-to-period and year-to-date share one call, and rdYearToPeriod is passed
                    ' as the selector in both cases. The year-to-quarter branch below passes
                    ' rdYearToQuarter instead.
                    If rdYearToPeriod.Checked Or rdYearToDate.Checked Then
                        gf_ProcessPLRpt(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, rdYearToPeriod, cboFormatType, chkCustomDetailTotalOnly,
                                        dsReport, strFileName, strGroupName, strReportDesc)
                    End If
                    If rdYearToQuarter.Checked Then
                        gf_ProcessPLRpt(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, rdYearToQuarter, cboFormatType, chkCustomDetailTotalOnly,
                                        dsReport, strFileName, strGroupName, strReportDesc)
                    End If
                    ' The monthly comparison and the YTD comparison further down call the same
                    ' routine. They differ only in the procedure name placed in sComparePor.
                    If rdAnalysisComparison.Checked Then
                        sComparePor = "Finproc_Rpt_ProfitLossMultiplePeriodByMonthly"
                        gf_ProcessPLRptMutiP(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, cboFormatType, chkCustomDetailTotalOnly, sComparePor,
                                         dsReport, strFileName, strGroupName, strReportDesc)
                    End If
                    ' Multiple-quarter output has its own routine and takes no procedure name
                    ' argument.
                    If rdMultipleQuarterly.Checked Then
                        gf_ProcessPLRptMutipleQtr(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, cboFormatType, chkCustomDetailTotalOnly,
                                         dsReport, strFileName, strGroupName, strReportDesc)
                    End If
                    If rdAnalysisComparisonYTD.Checked Then
                        sComparePor = "Finproc_Rpt_ProfitLossMultiplePeriod"
                        gf_ProcessPLRptMutiP(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, cboFormatType, chkCustomDetailTotalOnly, sComparePor,
                                         dsReport, strFileName, strGroupName, strReportDesc)
                    End If
                End If
                ' With the compare box ticked, only the yearly and quarterly analysis buttons
                ' produce data. Any other selection leaves dsReport empty.
                If chkCompare.Checked = True Then
                    If rdAnalysisYearly.Checked Then
                        gf_ProcessPLRptCondensed(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, rdAnalysisYearly, cboFormatType, chkCustomDetailTotalOnly,
                                                 dsReport, strFileName, strGroupName, strReportDesc)
                    End If
                    ' As in the balance sheet, rdAnalysisYearly is passed as the selector here
                    ' too, so its unchecked state decides the quarterly case.
                    If rdAnalysisQuarterly.Checked Then
                        gf_ProcessPLRptCondensed(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, rdAnalysisYearly, cboFormatType, chkCustomDetailTotalOnly,
                                                 dsReport, strFileName, strGroupName, strReportDesc)
                    End If
                End If
            Else
                ' In the group branch, analysis and comparison buttons are ignored. If neither
                ' period option is checked, an empty dataset and empty file name go to the export.
                If rdYearToPeriod.Checked Or rdYearToDate.Checked Then
                    gf_ProcessPLRptGroup(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel,
                                         cboFormatType, rdYearToPeriod, chkCustomDetailTotalOnly,
                                         dsReport, strFileName, strGroupName, strReportDesc)
                End If
                ' Same group routine as above; only the selector button passed differs.
                If rdYearToQuarter.Checked Then
                    gf_ProcessPLRptGroup(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel,
                                         cboFormatType, rdYearToQuarter, chkCustomDetailTotalOnly,
                                         dsReport, strFileName, strGroupName, strReportDesc)
                End If
            End If

            ' As in the financial position function, the rename and export run after every branch,
            ' including ones that produced no data.
            ps_ChangeDSTblName(dsReport, sTblName)
            gclsReport.gf_ExportExcel(rptView, dsReport, strFileName, sTblName, sReportName, strGroupName, strReportDesc, txtLocation.Text, sWsDesc)
        Catch ex As Exception
            ' Errors from any of the profit or loss routines arrive here, assuming they are
            ' rethrown the same way as the balance sheet routines.
            sErrorMsg = ex.Message
            gf_InitializeSOPLRpt = False
        End Try
    End Function
#End Region

End Class
