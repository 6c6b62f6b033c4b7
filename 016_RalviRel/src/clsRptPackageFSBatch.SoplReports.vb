' Builds and runs four variants of a profit-and-loss report, each turning selections from lookup
' controls, check boxes and a radio button into typed SQL parameters and passing them to a stored
' procedure. Each method returns its result through ByRef arguments: the filled DataSet, the
' report title, the entity or group display name and a description line. Each chooses between a
' single-entity statement and a consolidated one by whether the group lookup carries an entity
' code. Each dates the description with a period end date fetched through pclsPeriod. The methods
' share GroupId, CurrentYear and gf_ExecuteStoredProcedureDataSet but keep no state between calls,
' so they can run in any order.
#Region "Imports"

Imports DrateTix
Imports FMergeBusiness.basEnum
Imports FMerge_header
Imports RalviRel.clsFindingInfo.enumFindingInfo
Imports RalviRel.basCommon
Imports FMergeBusiness
Imports RalviRel.clsJournal.enumJournal.enumAccount
Imports RalviRel.clsJournal.enumJournal.enumReport
Imports System.Data.SqlClient
Imports System.Data


#End Region

Partial Public Class clsRptPackageFSBatch
    Inherits clsData

#Region "Report - Profit and Loss Reporting"
    Private Sub gf_ProcessPLRpt(ByRef cboFromPeriod As FMerge_LookUp, _
                                ByRef cboGroup As FMerge_LookUp, _
                                ByRef cboEntity As FMerge_LookUp, _
                                ByRef chkRemoveZero As CheckBox, _
                                ByRef chkShowDetail As CheckBox, _
                                ByRef cboLevel As FMerge_LookUp, _
                                ByRef rdYearToPeriod As RadioButton, _
                                ByRef cboFormatType As FMerge_LookUp, _
                                ByRef chkCustomDetailTotalOnly As CheckBox, _
                                ByRef inDataset As DataSet, _
                                ByRef sReportName As String, _
                                ByRef strGroupName As String, _
                                ByRef strReportDesc As String _
                                )
        ' Any exception is passed on to the caller. Outputs assigned before the
        ' failure keep their new values, and inDataset keeps whatever it held before.
        Try

            Dim prmFinParent As New SqlParameter("@FinParent", SqlDbType.Int)
            Dim prmFinGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim prmFinEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim prmFinToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim prmLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim prmRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim prmGroupOnly As New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim prmCashFlow As New SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim prmShowAcc As New SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim prmintCust As New SqlParameter("@intCustomize", SqlDbType.Int)
            Dim prmintReportType As New SqlParameter("@iReportType", SqlDbType.Int)
            Dim prmCustomDetailTotalOnly As New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            ' Every variant sends the class's GroupId as @FinGroup, whichever entity or group is
            ' picked.
            prmFinGroup.Value = GroupId
            ' Assigning Nothing leaves @FinParent without a value, so the procedure receives no
            ' entity code through it in this variant.
            prmFinParent.Value = Nothing

            ' A blank group code means a single-entity report: the entity's code goes as
            ' @FinEntity with @bGroupOnly True. Otherwise the group's code goes with @bGroupOnly
            ' False. For example, with no group picked and an entity chosen, the title is
            ' "Statement of Profit or Loss" and strGroupName is the entity lookup's Text.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                prmFinEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sReportName = "Statement of Profit or Loss"
                prmGroupOnly.Value = True
                strGroupName = cboEntity.Text
            Else
                sReportName = "Consolidated Statement of Profit or Loss"
                prmFinEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                prmGroupOnly.Value = False
                strGroupName = cboGroup.Text
            End If

            ' The selected period's code is sent as @FinToPeriod and is also the key used below to
            ' fetch the end date for the monthly and yearly descriptions.
            prmFinToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            prmLevel.Value = cboLevel.Text("ParameterID")
            prmRemoveZero.Value = chkRemoveZero.Checked
            prmCashFlow.Value = False
            prmShowAcc.Value = chkShowDetail.Checked
            ' @intCustomize comes from the format lookup's Fin_CustomReport value, and the
            ' custom-detail check box is sent alongside it.
            prmintCust.Value = cboFormatType.Text("Fin_CustomReport")
            prmCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' When the button is checked, the report is quarterly or monthly depending on the
            ' button's name. When it is unchecked, the report falls to the yearly branch with type
            ' 2.
            If rdYearToPeriod.Checked = True Then
                Dim strPeriod As String = " BETWEEN '" & cboFromPeriod.Text & "' AND '" & cboFromPeriod.Text & "'"

                ' Dropping the last character of the control name lets numbered buttons share one
                ' test; "rdYearToQuarter1", for example, becomes "rdYearToQuarter". An empty name
                ' makes Substring throw.
                Dim strRdName As String = rdYearToPeriod.Name
                strRdName = strRdName.Substring(0, strRdName.Length - 1)

                ' The quarterly case needs the quarter's own periods, so it queries them for
                ' CurrentYear, the chosen quarter text and GroupId.
                If strRdName = "rdYearToQuarter" Then
                    Dim strSQL As String

                    ' Single quotes in CurrentYear and the quarter text are doubled to keep the
                    ' string literals intact, while GroupId is inserted unquoted. The rows come
                    ' back ordered by FiscalPeriod descending, so row 0 is the quarter's latest
                    ' period.
                    strSQL = " SELECT FiscalPeriod,M_Period.EndDate FROM M_Period WITH (NOLOCK) INNER JOIN M_Year ON M_Period.Fin_Year_Code = M_Year.Fin_Year_Code " & _
                               " WHERE M_Year.FiscalYear='" & Replace(CurrentYear, "'", "''") & "'  AND M_Period.Fin_Quater_Code= '" & Replace(cboFromPeriod.Text, "'", "''") & "' AND M_Period.GroupCode=" & GroupId & " ORDER BY FiscalPeriod DESC "

                    Dim DS As DataSet = clsConnection.gf_ExecuteDataset(strSQL)

                    If DS.Tables(0).Rows.Count > 0 Then
                        strPeriod = " BETWEEN '" & DS.Tables(0).Rows(DS.Tables(0).Rows.Count - 1)("FiscalPeriod") & "' " & " AND '" & DS.Tables(0).Rows(0)("FiscalPeriod") & "'"
                    End If

                    ' Row 0 is read outside the count check, so a quarter with no periods raises
                    ' an exception that reaches the caller. With periods 4, 5 and 6, the rows come
                    ' back as 6, 5, 4, and the description shows period 6's EndDate.
                    strReportDesc = clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(DS.Tables(0).Rows(0)("EndDate")), "dd MMM yyyy")

                    prmintReportType.Value = 1
                End If

                ' This is the complement of the quarterly test, so exactly one of the two blocks
                ' runs. Any other button name is treated as monthly and dated by the selected
                ' period's end.
                If strRdName <> "rdYearToQuarter" Then
                    strReportDesc = clsError.resourcesError.GetString("PLReportMonthly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(prmFinToPeriod.Value, "EndDate")), "dd MMM yyyy")
                    prmintReportType.Value = 0
                End If

            Else
                ' The yearly description still uses the selected period's end date, not a year-end
                ' looked up separately.
                strReportDesc = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(prmFinToPeriod.Value, "EndDate")), "dd MMM yyyy")
                prmintReportType.Value = 2
            End If

            ' inDataset is replaced only after the procedure returns, so on failure it keeps its
            ' earlier contents.
            inDataset = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_ProfitLoss", prmFinGroup, prmFinParent, prmFinEntity, prmFinToPeriod, prmLevel, prmRemoveZero, prmGroupOnly, prmCashFlow, prmShowAcc, prmintCust, prmintReportType, prmCustomDetailTotalOnly)

        Catch ex As Exception
            ' A bare Throw rethrows the same exception with its original stack trace.
            Throw
        End Try
    End Sub

    Private Sub gf_ProcessPLRptCondensed(ByRef cboFromPeriod As FMerge_LookUp, _
                                ByRef cboGroup As FMerge_LookUp, _
                                ByRef cboEntity As FMerge_LookUp, _
                                ByRef chkRemoveZero As CheckBox, _
                                ByRef chkShowDetail As CheckBox, _
                                ByRef cboLevel As FMerge_LookUp, _
                                ByRef rdYearToPeriod As RadioButton, _
                                ByRef cboFormatType As FMerge_LookUp, _
                                ByRef chkCustomDetailTotalOnly As CheckBox, _
                                ByRef inDataset As DataSet, _
                                ByRef sReportName As String, _
                                ByRef strGroupName As String, _
                                ByRef strReportDesc As String)
        Try

            Dim prmFinParent As New SqlParameter("@FinParent", SqlDbType.Int)
            Dim prmFinGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim prmFinEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim prmFinToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim prmLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim prmRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim prmGroupOnly As New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim prmCashFlow As New SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim prmShowAcc As New SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim prmintCust As New SqlParameter("@intCustomize", SqlDbType.Int)
            Dim prmCustomDetailTotalOnly As New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)
            Dim strSP As String

            prmFinGroup.Value = GroupId

            ' This branch only sets the title and display name. The parameter values are filled
            ' below from both lookups independently.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                sReportName = "Statement of Profit or Loss"
                strGroupName = cboEntity.Text
            Else
                sReportName = "Consolidated Statement of Profit or Loss"
                strGroupName = cboGroup.Text
            End If

            ' Unlike the other builders, the entity code goes as @FinParent and the group code as
            ' @FinEntity. A blank code is left with no value, as @FinParent is elsewhere, so the
            ' procedure's default applies. @bGroupOnly is always False.
            If cboEntity.Text("Fin_Entity_Main_Code") <> "" Then prmFinParent.Value = cboEntity.Text("Fin_Entity_Main_Code")
            If cboGroup.Text("Fin_Entity_Main_Code") <> "" Then prmFinEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
            prmGroupOnly.Value = False
            prmFinToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            prmLevel.Value = cboLevel.Text("ParameterID")
            prmRemoveZero.Value = chkRemoveZero.Checked
            prmCashFlow.Value = False
            prmShowAcc.Value = chkShowDetail.Checked
            prmintCust.Value = cboFormatType.Text("Fin_CustomReport")
            prmCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' In the yearly case, the description is dated to the end of CurrentYear's highest
            ' period from clsExtended.gf_retrieveMaxPeriod, ignoring the selected period. The
            ' quarterly case uses the selected period's own end date.
            If rdYearToPeriod.Checked = True Then
                strSP = "Finproc_Rpt_ProfitLossCondensedYear"
                strReportDesc = clsError.resourcesError.GetString("PLReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(CInt(clsExtended.gf_retrieveMaxPeriod(CurrentYear)), "EndDate")), "dd MMM yyyy")
            Else
                strSP = "Finproc_Rpt_ProfitLossCondensedQuarterly"
                strReportDesc = clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(prmFinToPeriod.Value, "EndDate")), "dd MMM yyyy")
            End If

            ' The call is the same for both procedures, so only strSP changes between the yearly
            ' and quarterly runs.
            inDataset = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                      strSP, _
                                      prmFinGroup, _
                                      prmFinParent, _
                                      prmFinEntity, _
                                      prmFinToPeriod, _
                                      prmLevel, _
                                      prmRemoveZero, _
                                      prmGroupOnly, _
                                      prmCashFlow, _
                                      prmShowAcc, _
                                      prmintCust, _
                                      prmCustomDetailTotalOnly)
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Builds a multi-period statement whose procedure name comes from the caller in StrSP. The
    ''' title suffix is derived from that name, and the description is always the yearly text dated
    ''' to the selected period's end.
    ''' </summary>
    Private Sub gf_ProcessPLRptMutiP(ByRef cboFromPeriod As FMerge_LookUp, _
                                ByRef cboGroup As FMerge_LookUp, _
                                ByRef cboEntity As FMerge_LookUp, _
                                ByRef chkRemoveZero As CheckBox, _
                                ByRef chkShowDetail As CheckBox, _
                                ByRef cboLevel As FMerge_LookUp, _
                                ByRef cboFormatType As FMerge_LookUp, _
                                ByRef chkCustomDetailTotalOnly As CheckBox, _
                                ByRef StrSP As String, _
                                ByRef inDataset As DataSet, _
                                ByRef sReportName As String, _
                                ByRef strGroupName As String, _
                                ByRef strReportDesc As String)
        Try

            Dim prmFinParent As New SqlParameter("@FinParent", SqlDbType.Int)
            Dim prmFinGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim prmFinEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim prmFinToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim prmLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim prmRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim prmGroupOnly As New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim prmCashFlow As New SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim prmShowAcc As New SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim prmintCust As New SqlParameter("@intCustomize", SqlDbType.Int)
            Dim prmCustomDetailTotalOnly As New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            prmFinGroup.Value = GroupId
            prmFinParent.Value = Nothing

            ' This is the same entity-versus-group choice as the standard builder: a blank group
            ' code sends the entity code with @bGroupOnly True.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                prmFinEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sReportName = "Statement of Profit or Loss"
                prmGroupOnly.Value = True
                strGroupName = cboEntity.Text
            Else
                sReportName = "Consolidated Statement of Profit or Loss"
                prmFinEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                prmGroupOnly.Value = False
                strGroupName = cboGroup.Text
            End If

            prmFinToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            prmLevel.Value = cboLevel.Text("ParameterID")
            prmRemoveZero.Value = chkRemoveZero.Checked
            prmCashFlow.Value = False
            prmShowAcc.Value = chkShowDetail.Checked
            prmintCust.Value = cboFormatType.Text("Fin_CustomReport")
            prmCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' The description does not depend on StrSP; monthly and YTD runs get the same yearly
            ' wording.
            strReportDesc = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(prmFinToPeriod.Value, "EndDate")), "dd MMM yyyy")

            ' Only an exact match on the monthly procedure name gives the "Monthly" suffix, and
            ' every other name, including a misspelt one, is titled YTD. For example, a
            ' consolidated run with the monthly name becomes "Consolidated Statement of Profit or
            ' Loss (Multi-period Monthly)".
            If StrSP = "Finproc_Rpt_ProfitLossMultiplePeriodByMonthly" Then
                sReportName = sReportName & " (Multi-period Monthly)"
            Else
                sReportName = sReportName & " (Multi-period YTD)"
            End If

            ' StrSP is passed as given, so the caller decides which procedure runs as well as
            ' which suffix the title gets.
            inDataset = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                      StrSP, _
                                      prmFinGroup, _
                                      prmFinParent, _
                                      prmFinEntity, _
                                      prmFinToPeriod, _
                                      prmLevel, _
                                      prmRemoveZero, _
                                      prmGroupOnly, _
                                      prmCashFlow, _
                                      prmShowAcc, _
                                      prmintCust, _
                                      prmCustomDetailTotalOnly)
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Builds the multi-period quarterly statement with a fixed procedure name. The "(Multi-period
    ''' Quarterly)" suffix is written straight into both titles, and the parameter set is the same
    ''' as in the other multi-period builder.
    ''' </summary>
    Private Sub gf_ProcessPLRptMutipleQtr(ByRef cboFromPeriod As FMerge_LookUp, _
                                ByRef cboGroup As FMerge_LookUp, _
                                ByRef cboEntity As FMerge_LookUp, _
                                ByRef chkRemoveZero As CheckBox, _
                                ByRef chkShowDetail As CheckBox, _
                                ByRef cboLevel As FMerge_LookUp, _
                                ByRef cboFormatType As FMerge_LookUp, _
                                ByRef chkCustomDetailTotalOnly As CheckBox, _
                                ByRef inDataset As DataSet, _
                                ByRef sReportName As String, _
                                ByRef strGroupName As String, _
                                ByRef strReportDesc As String)
        Try

            Dim prmFinParent As New SqlParameter("@FinParent", SqlDbType.Int)
            Dim prmFinGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim prmFinEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim prmFinToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim prmLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim prmRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim prmGroupOnly As New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim prmCashFlow As New SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim prmShowAcc As New SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim prmintCust As New SqlParameter("@intCustomize", SqlDbType.Int)

            Dim prmCustomDetailTotalOnly As New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            prmFinGroup.Value = GroupId
            prmFinParent.Value = Nothing
            prmFinEntity.Value = Nothing

            ' A blank group code selects the entity with @bGroupOnly True; otherwise the group's
            ' code is sent with False.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                prmFinEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sReportName = "Statement of Profit or Loss (Multi-period Quarterly)"
                prmGroupOnly.Value = True
                strGroupName = cboEntity.Text
            Else
                sReportName = "Consolidated Statement of Profit or Loss (Multi-period Quarterly)"
                prmFinEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                prmGroupOnly.Value = False
                strGroupName = cboGroup.Text
            End If


            prmFinToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            prmLevel.Value = cboLevel.Text("ParameterID")
            prmRemoveZero.Value = chkRemoveZero.Checked
            prmCashFlow.Value = False
            prmShowAcc.Value = chkShowDetail.Checked
            prmintCust.Value = cboFormatType.Text("Fin_CustomReport")
            prmCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' The description uses the quarterly resource text with the selected period's end
            ' date, whatever quarter that period falls in.
            strReportDesc = clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(prmFinToPeriod.Value, "EndDate")), "dd MMM yyyy")

            ' The result replaces inDataset only if the procedure completes.
            inDataset = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                      "Finproc_Rpt_ProfitLossMultipleQuarterly", _
                                      prmFinGroup, _
                                      prmFinParent, _
                                      prmFinEntity, _
                                      prmFinToPeriod, _
                                      prmLevel, _
                                      prmRemoveZero, _
                                      prmGroupOnly, _
                                      prmCashFlow, _
                                      prmShowAcc, _
                                      prmintCust, _
                                      prmCustomDetailTotalOnly)
        Catch ex As Exception
            ' The exception is rethrown unchanged, so ByRef title, name and description values set
            ' earlier in the call remain changed.
            Throw
        End Try

    End Sub
#End Region
End Class
